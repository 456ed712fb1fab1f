' Maps one row of the M_ContaGerenciaOrcamentoEstado table, reached through the
' SubSonicProviderContabilidade provider, to a serializable object whose typed properties read and
' write named column values kept by the SubSonic ActiveRecord base. Each constructor builds the
' table schema before touching values, and the shared Schema property also builds it on demand.
' Nullable number and date columns appear as plain values with a fallback when null, each paired
' with a HasValue flag. The shared Insert and Update helpers fill a fresh instance and save it
' under the current web or thread user's name.
Imports SubSonic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_ContaGerenciaOrcamentoEstado table.
    ''' </summary>
    <Serializable()>
    Public Class M_ContaGerenciaOrcamentoEstado
        Inherits ActiveRecord(Of M_ContaGerenciaOrcamentoEstado)

#Region " Constructors "

        ''' <summary>
        ''' Creates a blank record for insertion: the schema is built first so SetDefaults has
        ''' column metadata to work from, and MarkNew makes a later Save issue an insert.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Creates a record for insertion without calling SetDefaults; with True it calls
        ''' ForceDefaults instead, and with False no defaults are applied at all before MarkNew.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so the three constructors that want defaults share one call to the base
        ''' SetDefaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key value, for example New
        ''' M_ContaGerenciaOrcamentoEstado(7) reads the row whose PK_ContaGerenciaOrcamentoEstado is
        ''' 7; defaults are set first and then overwritten by whatever the load returns.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching any named column to a value; pass a name from the Columns
        ''' structure so it matches a column registered in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Entry point every constructor and the Schema property use to make sure the table
        ''' metadata exists before use.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub


#End Region


#Region " Schema and Query Accessor  "

        ''' <summary>
        ''' Returns the shared table metadata, building it on first access if no constructor has run
        ''' yet, so static callers such as CreateQuery and the Column accessors work without an
        ''' instance.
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
        ''' Builds the column list once, guarded by IsSchemaInitialized, and publishes it both as
        ''' BaseSchema and to the named provider; the order of the Add calls below fixes each
        ''' column's index.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaOrcamentoEstado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"

                ' The primary key is an auto-increment Int32, so an inserted record receives its
                ' value from the database rather than from Insert, which never sets it.
                Dim colvarPK_ContaGerenciaOrcamentoEstado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_ContaGerenciaOrcamentoEstado.ColumnName = "PK_ContaGerenciaOrcamentoEstado"
                colvarPK_ContaGerenciaOrcamentoEstado.DataType = DbType.Int32
                colvarPK_ContaGerenciaOrcamentoEstado.MaxLength = 0
                colvarPK_ContaGerenciaOrcamentoEstado.AutoIncrement = True
                colvarPK_ContaGerenciaOrcamentoEstado.IsNullable = False
                colvarPK_ContaGerenciaOrcamentoEstado.IsPrimaryKey = True
                colvarPK_ContaGerenciaOrcamentoEstado.IsForeignKey = False
                colvarPK_ContaGerenciaOrcamentoEstado.IsReadOnly = False

                ' Added first, so it is index 0, which PK_ContaGerenciaOrcamentoEstadoColumn
                ' reads; reordering these Add calls would make the index-based Column accessors
                ' return the wrong column.
                schema.Columns.Add(colvarPK_ContaGerenciaOrcamentoEstado)

                ' Nullable Int32 that is flagged as not a foreign key here, so the schema records
                ' no relationship for it; the FK_ContaGerencia property maps a null to 0.
                Dim colvarFK_ContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFK_ContaGerencia.ColumnName = "FK_ContaGerencia"
                colvarFK_ContaGerencia.DataType = DbType.Int32
                colvarFK_ContaGerencia.MaxLength = 0
                colvarFK_ContaGerencia.AutoIncrement = False
                colvarFK_ContaGerencia.IsNullable = True
                colvarFK_ContaGerencia.IsPrimaryKey = False
                colvarFK_ContaGerencia.IsForeignKey = False
                colvarFK_ContaGerencia.IsReadOnly = False

                schema.Columns.Add(colvarFK_ContaGerencia)

                ' Non-Unicode string limited to 15 characters in the metadata; it is nullable, and
                ' its property returns the raw value without any substitute.
                Dim colvarTipoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipoRegisto.ColumnName = "TipoRegisto"
                colvarTipoRegisto.DataType = DbType.AnsiString
                colvarTipoRegisto.MaxLength = 15
                colvarTipoRegisto.AutoIncrement = False
                colvarTipoRegisto.IsNullable = True
                colvarTipoRegisto.IsPrimaryKey = False
                colvarTipoRegisto.IsForeignKey = False
                colvarTipoRegisto.IsReadOnly = False

                schema.Columns.Add(colvarTipoRegisto)

                ' Non-Unicode string of up to 100 characters, nullable, registered as index 3.
                Dim colvarCodigoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoRegisto.ColumnName = "CodigoRegisto"
                colvarCodigoRegisto.DataType = DbType.AnsiString
                colvarCodigoRegisto.MaxLength = 100
                colvarCodigoRegisto.AutoIncrement = False
                colvarCodigoRegisto.IsNullable = True
                colvarCodigoRegisto.IsPrimaryKey = False
                colvarCodigoRegisto.IsForeignKey = False
                colvarCodigoRegisto.IsReadOnly = False

                schema.Columns.Add(colvarCodigoRegisto)

                ' Non-Unicode string of up to 255 characters, nullable, registered as index 4.
                Dim colvarDescricaoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricaoRegisto.ColumnName = "DescricaoRegisto"
                colvarDescricaoRegisto.DataType = DbType.AnsiString
                colvarDescricaoRegisto.MaxLength = 255
                colvarDescricaoRegisto.AutoIncrement = False
                colvarDescricaoRegisto.IsNullable = True
                colvarDescricaoRegisto.IsPrimaryKey = False
                colvarDescricaoRegisto.IsForeignKey = False
                colvarDescricaoRegisto.IsReadOnly = False

                schema.Columns.Add(colvarDescricaoRegisto)

                ' The money-like columns ValorDebito, ValorCredito, ValorSaldo and
                ' SaldoAnoAnterior are all declared as nullable Double, so their properties read a
                ' null back as 0.
                Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorDebito.ColumnName = "ValorDebito"
                colvarValorDebito.DataType = DbType.Double
                colvarValorDebito.MaxLength = 0
                colvarValorDebito.AutoIncrement = False
                colvarValorDebito.IsNullable = True
                colvarValorDebito.IsPrimaryKey = False
                colvarValorDebito.IsForeignKey = False
                colvarValorDebito.IsReadOnly = False

                schema.Columns.Add(colvarValorDebito)

                Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorCredito.ColumnName = "ValorCredito"
                colvarValorCredito.DataType = DbType.Double
                colvarValorCredito.MaxLength = 0
                colvarValorCredito.AutoIncrement = False
                colvarValorCredito.IsNullable = True
                colvarValorCredito.IsPrimaryKey = False
                colvarValorCredito.IsForeignKey = False
                colvarValorCredito.IsReadOnly = False

                schema.Columns.Add(colvarValorCredito)

                Dim colvarValorSaldo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarValorSaldo.ColumnName = "ValorSaldo"
                colvarValorSaldo.DataType = DbType.Double
                colvarValorSaldo.MaxLength = 0
                colvarValorSaldo.AutoIncrement = False
                colvarValorSaldo.IsNullable = True
                colvarValorSaldo.IsPrimaryKey = False
                colvarValorSaldo.IsForeignKey = False
                colvarValorSaldo.IsReadOnly = False

                schema.Columns.Add(colvarValorSaldo)

                ' The audit date columns are nullable DateTime; their properties read a null back
                ' as 1 January 1900 rather than as a missing value.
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

                ' Added last, so SaldoAnoAnterior sits at index 12 even though its property is
                ' declared after the audit columns.
                Dim colvarSaldoAnoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoAnoAnterior.ColumnName = "SaldoAnoAnterior"
                colvarSaldoAnoAnterior.DataType = DbType.Double
                colvarSaldoAnoAnterior.MaxLength = 0
                colvarSaldoAnoAnterior.AutoIncrement = False
                colvarSaldoAnoAnterior.IsNullable = True
                colvarSaldoAnoAnterior.IsPrimaryKey = False
                colvarSaldoAnoAnterior.IsForeignKey = False
                colvarSaldoAnoAnterior.IsReadOnly = False

                schema.Columns.Add(colvarSaldoAnoAnterior)

                ' BaseSchema is assigned before the provider registration so the Schema property
                ' can return it, and registering it under the table name lets provider-level
                ' queries resolve this table.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaOrcamentoEstado", schema)
            End If
        End Sub

#End Region

#Region " Query Accessor "
        ''' <summary>
        ''' Returns a new SubSonic Query bound to this table's metadata; going through Schema builds
        ''' the metadata if it does not exist yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region " Properties "
        ''' <summary>
        ''' Serialized as an XML attribute; a new record reads whatever the base returns for an
        ''' unset column until Save assigns the identity value.
        ''' </summary>
        <XmlAttribute("PK_ContaGerenciaOrcamentoEstado")>
        Public Property PK_ContaGerenciaOrcamentoEstado As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaOrcamentoEstado)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ContaGerenciaOrcamentoEstado, value)
            End Set
        End Property

        ''' <summary>
        ''' Hides null behind 0: a row with FK_ContaGerencia null and a row holding 0 both return 0
        ''' here, so callers that must tell them apart check FK_ContaGerenciaHasValue.
        ''' </summary>
        <XmlAttribute("FK_ContaGerencia")>
        Public Property FK_ContaGerencia As Integer
            Get
                Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_ContaGerencia, value)
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML so only the value itself serializes; reading it reports whether the
        ''' column is non-null, and writing it switches the column between null and a value.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_ContaGerenciaHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
                ' False stores null; True stores 0 only when the column is currently null, so an
                ' existing value such as 15 is kept, and True on a column already holding a value
                ' changes nothing.
                If Not value Then
                    SetColumnValue(Columns.FK_ContaGerencia, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.FK_ContaGerencia, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns return the stored value as is, so a null column reads back as Nothing and
        ''' no HasValue flag is needed.
        ''' </summary>
        <XmlAttribute("TipoRegisto")>
        Public Property TipoRegisto As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.TipoRegisto, value)
            End Set
        End Property

        <XmlAttribute("CodigoRegisto")>
        Public Property CodigoRegisto As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoRegisto)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CodigoRegisto, value)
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

        ''' <summary>
        ''' Same null-to-0 rule as FK_ContaGerencia: a null ValorDebito reads as 0.0, and assigning
        ''' any Double, including 0, stores a real value rather than null.
        ''' </summary>
        <XmlAttribute("ValorDebito")>
        Public Property ValorDebito As Double
            Get
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null ValorDebito stores 0; setting True when it already holds 12.5
        ''' leaves 12.5, and setting False clears it to null.
        ''' </summary>
        <XmlIgnore()>
        Public Property ValorDebitoHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
                If Not value Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.ValorDebito, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValorCredito")>
        Public Property ValorCredito As Double
            Get
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property ValorCreditoHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
                If Not value Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.ValorCredito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' ValorSaldo is stored and read independently; nothing here derives it from ValorDebito
        ''' and ValorCredito, so keeping it consistent is the caller's job.
        ''' </summary>
        <XmlAttribute("ValorSaldo")>
        Public Property ValorSaldo As Double
            Get
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorSaldo, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property ValorSaldoHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorSaldo)
                If Not value Then
                    SetColumnValue(Columns.ValorSaldo, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.ValorSaldo, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 1 January 1900 instead of Date's default value; a caller seeing that date
        ''' should check CreatedOnHasValue before treating it as real.
        ''' </summary>
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As Date
            Get
                Dim result As Date
                Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not columnValue.HasValue Then
                    result = New Date(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                ' Switching the flag to True on a null column stores the same 1 January 1900 value
                ' the getter substitutes, so reads stay unchanged while the column stops being
                ' null.
                Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")>
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Same 1900-01-01 fallback as CreatedOn; ModifiedOnHasValue distinguishes a stored value
        ''' from the substitute.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As Date
            Get
                Dim result As Date
                Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not columnValue.HasValue Then
                    result = New Date(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")>
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Nullable Double read as 0 when null, with SaldoAnoAnteriorHasValue for telling a null
        ''' from a stored 0.
        ''' </summary>
        <XmlAttribute("SaldoAnoAnterior")>
        Public Property SaldoAnoAnterior As Double
            Get
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(value As Double)
                SetColumnValue(Columns.SaldoAnoAnterior, value)
            End Set
        End Property

        <XmlIgnore()>
        Public Property SaldoAnoAnteriorHasValue As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(value As Boolean)
                Dim columnValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoAnoAnterior)
                If Not value Then
                    SetColumnValue(Columns.SaldoAnoAnterior, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.SaldoAnoAnterior, 0)
                End If
            End Set
        End Property

#End Region

#Region " ForeignKey Properties "

#End Region

#Region " Helper Methods "

        ''' <summary>
        ''' Inserts a row in one call; because every parameter is a non-nullable Integer, Double or
        ''' Date, the nullable columns it sets always receive a value, never null, and the primary
        ''' key is left to the database.
        ''' </summary>
        Public Shared Sub Insert(varFK_ContaGerencia As Integer,
                                 varTipoRegisto As String,
                                 varCodigoRegisto As String,
                                 varDescricaoRegisto As String,
                                 varValorDebito As Double,
                                 varValorCredito As Double,
                                 varValorSaldo As Double,
                                 varCreatedOn As Date,
                                 varCreatedBy As String,
                                 varModifiedOn As Date,
                                 varModifiedBy As String,
                                 varSaldoAnoAnterior As Double)

            ' The parameterless constructor applies defaults and marks the item new, so the Save
            ' below inserts.
            Dim item As New M_ContaGerenciaOrcamentoEstado()

            item.FK_ContaGerencia = varFK_ContaGerencia

            item.TipoRegisto = varTipoRegisto

            item.CodigoRegisto = varCodigoRegisto

            item.DescricaoRegisto = varDescricaoRegisto

            item.ValorDebito = varValorDebito

            item.ValorCredito = varValorCredito

            item.ValorSaldo = varValorSaldo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.SaldoAnoAnterior = varSaldoAnoAnterior


            ' Inside a web request the request user's name is passed to Save; outside one, for
            ' example in a service or test, the current thread principal's name is used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes every column of the row identified by the given key without reading it first, so
        ''' each column is overwritten with the supplied argument, including CreatedOn and
        ''' CreatedBy.
        ''' </summary>
        Public Shared Sub Update(varPK_ContaGerenciaOrcamentoEstado As Integer,
                                 varFK_ContaGerencia As Integer,
                                 varTipoRegisto As String,
                                 varCodigoRegisto As String,
                                 varDescricaoRegisto As String,
                                 varValorDebito As Double,
                                 varValorCredito As Double,
                                 varValorSaldo As Double,
                                 varCreatedOn As Date,
                                 varCreatedBy As String,
                                 varModifiedOn As Date,
                                 varModifiedBy As String,
                                 varSaldoAnoAnterior As Double)

            ' A fresh instance starts with defaults; the assignments below replace them so the
            ' saved values come only from the arguments.
            Dim item As New M_ContaGerenciaOrcamentoEstado()

            item.PK_ContaGerenciaOrcamentoEstado = varPK_ContaGerenciaOrcamentoEstado

            item.FK_ContaGerencia = varFK_ContaGerencia

            item.TipoRegisto = varTipoRegisto

            item.CodigoRegisto = varCodigoRegisto

            item.DescricaoRegisto = varDescricaoRegisto

            item.ValorDebito = varValorDebito

            item.ValorCredito = varValorCredito

            item.ValorSaldo = varValorSaldo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.SaldoAnoAnterior = varSaldoAnoAnterior

            ' Clearing IsNew after the constructor's MarkNew makes Save treat the item as an
            ' existing row and update it by its key instead of inserting a new one.
            item.IsNew = False

            ' Same user-name choice as Insert: the web request user when there is an HTTP context,
            ' otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region " SchemaTable Columns "

        ''' <summary>
        ''' Each Column accessor reads the schema by position, so these indices must stay in step
        ''' with the order of the Add calls in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaGerenciaOrcamentoEstadoColumn As TableSchema.TableColumn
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

        Public Shared ReadOnly Property CodigoRegistoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoRegistoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorDebitoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ValorCreditoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ValorSaldoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property SaldoAnoAnteriorColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

#End Region

#Region " Columns Struct "
        ''' <summary>
        ''' Holds the column name strings used by the property getters and setters and available for
        ''' queries; each must equal a ColumnName registered in GetTableSchema.
        ''' </summary>
        Public Structure Columns

            Dim x As Integer

            Public Shared PK_ContaGerenciaOrcamentoEstado As String = "PK_ContaGerenciaOrcamentoEstado"
            Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"
            Public Shared TipoRegisto As String = "TipoRegisto"
            Public Shared CodigoRegisto As String = "CodigoRegisto"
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

End Namespace
