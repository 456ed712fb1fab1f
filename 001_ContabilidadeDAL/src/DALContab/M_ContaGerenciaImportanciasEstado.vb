' Maps the dbo table M_ContaGerenciaImportanciasEstado of the accounting database to a SubSonic
' ActiveRecord whose typed properties read and write column values through the base class's
' GetColumnValue and SetColumnValue. The table schema is built once, lazily, by GetTableSchema and
' shared through BaseSchema; every constructor and the Schema accessor call SetSQLProps first, so
' column lookups always have a schema behind them. Nullable numeric and date columns are exposed
' in pairs: a value property that substitutes a default for null, and a HasValue property that
' reports or changes nullness. Shared Insert and Update methods build an instance from parameters
' and save it under the current user's name. A collection class filters loaded items in memory
' against equality conditions.
Imports SubSonic
Imports SubSonic.DataService
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Namespace DALContab
    ''' <summary>
    ''' Serializable so instances can be serialized; the properties below keep no fields of their
    ''' own and go through GetColumnValue and SetColumnValue.
    ''' </summary>
    <Serializable>
    Public Class M_ContaGerenciaImportanciasEstado
        Inherits ActiveRecord(Of M_ContaGerenciaImportanciasEstado)
#Region ". Default Settings ."

        ''' <summary>
        ''' Builds a blank record: the schema is ensured first, then defaults are applied through
        ''' SetDefaults, then MarkNew flags the record so a later Save inserts a row instead of
        ''' updating one.
        ''' </summary>
        Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, no defaults are applied at all, unlike the
        ''' parameterless constructor, so every column stays unset until assigned; when True,
        ''' ForceDefaults is used in place of SetDefaults.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Single point through which the defaulting constructors reach SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row whose primary key equals keyID; defaults are applied before
        ''' LoadByKey, and MarkNew is not called, so the record's new or loaded state is left to the
        ''' load.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Same order as the key constructor, but the row is located by one column and value
        ''' through LoadByParam; columnName should be one of the names held in Columns.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Safe to call repeatedly: GetTableSchema builds the schema only while IsSchemaInitialized
        ''' is False, so after the first call each constructor pays only that check.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region ". Schema Accessor ."

        ''' <summary>
        ''' Initialises on demand when BaseSchema is Nothing, so shared callers such as CreateQuery
        ''' and the column accessors work before any instance has been constructed.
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
        ''' Builds the column metadata once and registers it. The order of the schema.Columns.Add
        ''' calls fixes the positions 0 to 11 that the Column accessors further down read, so
        ''' inserting or reordering a column here shifts every later index.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaImportanciasEstado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKContaGerenciaImportanciasEstado As New TableSchema.TableColumn(schema)
                ' The key is an auto-incremented Int32 that may not be null; Insert never assigns
                ' it, leaving the value to the database.
                colvarPKContaGerenciaImportanciasEstado.ColumnName = "PK_ContaGerenciaImportanciasEstado"
                colvarPKContaGerenciaImportanciasEstado.DataType = DbType.Int32
                colvarPKContaGerenciaImportanciasEstado.MaxLength = 0
                colvarPKContaGerenciaImportanciasEstado.AutoIncrement = True
                colvarPKContaGerenciaImportanciasEstado.IsNullable = False
                colvarPKContaGerenciaImportanciasEstado.IsPrimaryKey = True
                colvarPKContaGerenciaImportanciasEstado.IsForeignKey = False
                colvarPKContaGerenciaImportanciasEstado.IsReadOnly = False
                schema.Columns.Add(colvarPKContaGerenciaImportanciasEstado)

                ' Nullable, and not flagged as a foreign key here, so this schema declares no
                ' relation for it despite the column name.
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
                ' AnsiString means non-Unicode text; MaxLength 15 limits TipoRegisto to 15
                ' characters.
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
                ' DescricaoRegisto allows up to 255 non-Unicode characters.
                colvarDescricaoRegisto.MaxLength = 255
                colvarDescricaoRegisto.AutoIncrement = False
                colvarDescricaoRegisto.IsNullable = True
                colvarDescricaoRegisto.IsPrimaryKey = False
                colvarDescricaoRegisto.IsForeignKey = False
                colvarDescricaoRegisto.IsReadOnly = False
                schema.Columns.Add(colvarDescricaoRegisto)

                Dim colvarValorDebito As New TableSchema.TableColumn(schema)
                colvarValorDebito.ColumnName = "ValorDebito"
                ' The debit, credit, balance and prior-year balance columns are all nullable
                ' Double, read back through Double? and defaulted to 0 by their properties.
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
                ' Audit dates are nullable DateTime; their properties substitute a fixed sentinel
                ' date when null.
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
                ' CreatedBy and ModifiedBy hold up to 50 non-Unicode characters each.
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

                ' Once BaseSchema is assigned, the Schema accessor stops calling SetSQLProps.
                BaseSchema = schema
                ' Registers the schema with the provider under the table name, so lookups by that
                ' name on this provider resolve to the metadata built above.
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaImportanciasEstado", schema)
            End If
        End Sub

#End Region

#Region ". Query Accessor ."

        ''' <summary>
        ''' Returns a Query over this table; going through the Schema property forces schema
        ''' initialisation if no instance exists yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region ". Props ."

        ''' <summary>
        ''' XmlAttribute makes XmlSerializer write each column property as an attribute with the
        ''' column's name.
        ''' </summary>
        <XmlAttribute("PK_ContaGerenciaImportanciasEstado")>
        Public Property PK_ContaGerenciaImportanciasEstado As Integer
            Get
                ' The key column is not nullable, so it is read straight as Integer with no
                ' default substitution.
                Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaImportanciasEstado)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ContaGerenciaImportanciasEstado, value)
            End Set
        End Property

        <XmlAttribute("FK_ContaGerencia")>
        Public Property FK_ContaGerencia As Integer
            Get
                ' A null column reads as 0, so null and a stored 0 look the same here;
                ' FK_ContaGerenciaHasValue tells them apart.
                Return GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia).GetValueOrDefault(0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ContaGerencia, value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps the nullness flag out of XML, so serialized output carries only the
        ''' defaulted value, for example 0 for a null FK_ContaGerencia.
        ''' </summary>
        <XmlIgnore>
        Public Property FK_ContaGerenciaHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
                Return temp.HasValue
            End Get
            Set
                ' Setting False writes Nothing, making the column null. Setting True on a null
                ' column writes 0. Setting True on a column that already holds a value leaves it
                ' unchanged, so 7 stays 7.
                Dim temp = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
                    If (Not value) Then
                        SetColumnValue(Columns.FK_ContaGerencia, Nothing)
                    Else
                        ' value is already True in this branch, so only the HasValue test decides;
                        ' the non-short-circuit And does no harm because both operands are plain
                        ' Booleans.
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.FK_ContaGerencia, 0)
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("TipoRegisto")>
        Public Property TipoRegisto As String
            Get
                ' String columns come back exactly as stored, with Nothing for null and no
                ' substitution.
                Return GetColumnValue(Of String)(Columns.TipoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.TipoRegisto, value)
            End Set
        End Property

        <XmlAttribute("DescricaoRegisto")>
        Public Property DescricaoRegisto As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DescricaoRegisto, value)
            End Set
        End Property

        <XmlAttribute("ValorDebito")>
        Public Property ValorDebito As Double
            Get
                ' Null reads as 0, so an unset debit is indistinguishable from a zero debit
                ' without ValorDebitoHasValue.
                Return GetColumnValue(Of Double?)(Columns.ValorDebito).GetValueOrDefault(0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property ValorDebitoHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorDebito)
                Return temp.HasValue
            End Get
            Set
                ' Same rule as the other HasValue setters: False nulls the column; True fills a
                ' null with 0 and keeps any existing amount.
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorDebito)
                    If (Not value) Then
                        SetColumnValue(Columns.ValorDebito, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.ValorDebito, 0)
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("ValorCredito")>
        Public Property ValorCredito As Double
            Get
                ' Null reads as 0, the same as a stored zero credit.
                Return GetColumnValue(Of Double?)(Columns.ValorCredito).GetValueOrDefault(0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property ValorCreditoHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorCredito)
                Return temp.HasValue
            End Get
            Set
                ' True on a null credit stores 0, so the ValorCredito getter returns the same 0
                ' before and after; only the nullness changes.
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorCredito)
                    If (Not value) Then
                        SetColumnValue(Columns.ValorCredito, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.ValorCredito, 0)
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("ValorSaldo")>
        Public Property ValorSaldo As Double
            Get
                ' Null reads as 0; ValorSaldoHasValue distinguishes an unset balance.
                Return GetColumnValue(Of Double?)(Columns.ValorSaldo).GetValueOrDefault(0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorSaldo, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property ValorSaldoHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorSaldo)
                Return temp.HasValue
            End Get
            Set
                ' False nulls the balance; True stores 0 only if it was null.
                Dim temp = GetColumnValue(Of Double?)(Columns.ValorSaldo)
                    If (Not value) Then
                        SetColumnValue(Columns.ValorSaldo, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.ValorSaldo, 0)
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As DateTime
            Get
                ' A null column reads as the sentinel date built here rather than
                ' DateTime.MinValue, so callers comparing against MinValue will not detect null.
                Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property CreatedOnHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return temp.HasValue
            End Get
            Set
                ' True on a null CreatedOn stores the same sentinel the getter returns, so the
                ' visible value stays the same while the column becomes non-null.
                Dim temp = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                    If (Not value) Then
                        SetColumnValue(Columns.CreatedOn, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                ' Returned as stored; null stays Nothing.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As DateTime
            Get
                ' Same sentinel substitution as CreatedOn when the column is null.
                Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property ModifiedOnHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return temp.HasValue
            End Get
            Set
                ' False nulls ModifiedOn; True stores the sentinel date only when it was null.
                Dim temp = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                    If (Not value) Then
                        SetColumnValue(Columns.ModifiedOn, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                        End If
                End If
            End Set
        End Property
        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy As String
            Get
                ' Returned as stored; null stays Nothing.
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("SaldoAnoAnterior")>
        Public Property SaldoAnoAnterior As Double
            Get
                ' Null reads as 0, the same as a stored zero prior-year balance.
                Return GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior).GetValueOrDefault(0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.SaldoAnoAnterior, value)
            End Set
        End Property
        <XmlIgnore>
        Public Property SaldoAnoAnteriorHasValue As Boolean
            Get
                Dim temp = GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior)
                Return temp.HasValue
            End Get
            Set
                ' False nulls the column; True fills a null with 0 and leaves an existing value
                ' alone.
                Dim temp = GetColumnValue(Of Double?)(Columns.SaldoAnoAnterior)
                    If (Not value) Then
                        SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
                    Else
                        If (value And Not temp.HasValue) Then
                            SetColumnValue(Columns.SaldoAnoAnterior, 0)
                        End If
                End If
            End Set
        End Property
#End Region


#Region ". Inserts and Updates ."

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varSaldoAnoAnterior As Double)
            ' Every column except the key is assigned, and the parameters are non-nullable Double
            ' and DateTime, so a row inserted here never has null debit, credit, balance or dates.
            Dim item As New M_ContaGerenciaImportanciasEstado()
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
            ' Save receives the user name from the web request's user when running under ASP.NET,
            ' and from the thread's current principal otherwise.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(varPK_ContaGerenciaImportanciasEstado As Integer, varFK_ContaGerencia As Integer, varTipoRegisto As String, varDescricaoRegisto As String, varValorDebito As Double, varValorCredito As Double, varValorSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varSaldoAnoAnterior As Double)
            ' Builds a fresh record rather than loading the existing row, so every column is
            ' overwritten with the arguments; callers must pass all values, including CreatedOn
            ' and CreatedBy, or those stored values are replaced.
            Dim item As New M_ContaGerenciaImportanciasEstado()
            item.PK_ContaGerenciaImportanciasEstado = varPK_ContaGerenciaImportanciasEstado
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
            ' Clearing IsNew makes Save write an update keyed on
            ' PK_ContaGerenciaImportanciasEstado; without it the constructor's MarkNew would make
            ' Save insert a new row.
            item.IsNew = False
            ' User name is chosen the same way as in Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region ". Columns Struct ."
        ''' <summary>
        ''' The Column accessors read Schema.Columns by position, so each index must match the Add
        ''' order in GetTableSchema: 0 is the key, 11 is SaldoAnoAnterior.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaGerenciaImportanciasEstadoColumn() As TableSchema.TableColumn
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

        ''' <summary>
        ''' Index 4 corresponds to the fifth Add call, ValorDebito.
        ''' </summary>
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

        ''' <summary>
        ''' Index 7 corresponds to CreatedOn, after the three amount columns.
        ''' </summary>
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
        ''' Last index, 11; adding a column to the schema after SaldoAnoAnterior would take index
        ''' 12.
        ''' </summary>
        Public Shared ReadOnly Property SaldoAnoAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

#End Region

#Region "Columns Struct Class"

        ''' <summary>
        ''' Column names as shared strings, passed by the properties to GetColumnValue and
        ''' SetColumnValue and usable as column names for LoadByParam.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one non-shared member, which
            ''' this field provides.
            ''' </summary>
            Dim x As Integer
            ''' <summary>
            ''' Each string must equal the ColumnName set in GetTableSchema, since the properties
            ''' look columns up by these names.
            ''' </summary>
            Public Shared PK_ContaGerenciaImportanciasEstado As String = "PK_ContaGerenciaImportanciasEstado"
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

#End Region
    End Class
    ''' <summary>
    ''' Serializable typed list of M_ContaGerenciaOrcamentoEstado items, adding an in-memory Filter
    ''' over the conditions stored in the inherited wheres.
    ''' </summary>
    <Serializable>
    Public Class M_ContaGerenciaOrcamentoEstadoCollection
        Inherits ActiveList(Of M_ContaGerenciaOrcamentoEstado, M_ContaGerenciaOrcamentoEstadoCollection)

        ''' <summary>
        ''' Removes from this list every item that fails any Equals condition in wheres and returns
        ''' the same instance, not a copy; the items removed are gone from the list afterwards.
        ''' </summary>
        Public Function Filter() As M_ContaGerenciaOrcamentoEstadoCollection
            ' Walks from the end so removing the item at i does not shift indices still to be
            ' visited; with three items, removing index 2 leaves 0 and 1 where they were.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerenciaOrcamentoEstado = Me(i)
                ' For each condition, found means the item does not match; it turns True as soon
                ' as one property value differs.
                For Each wh As Where In wheres
                    Dim found As Boolean = False
                    ' The property is found by the condition's ColumnName, so that name must equal
                    ' a public property name on the item's runtime type.
                    Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                    If propInfo.CanRead Then
                        Dim val = propInfo.GetValue(item, Nothing)
                        ' Only Comparison.Equals is evaluated; any other comparison leaves found
                        ' False, so such conditions never remove an item.
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares the boxed type as well as the value, so
                                ' an Integer 5 against a Long 5 counts as different and removes
                                ' the item.
                                If Not Object.Equals(val, wh.ParameterValue) Then found = True
                        End Select
                    End If

                    If found Then
                        ' Removes by item rather than index, then Exit For skips the remaining
                        ' conditions for an item that is already gone.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns Me so calls can chain, with the list itself already reduced.
            Return Me
        End Function
    End Class

End Namespace
