' Maps rows of the dbo.M_ContaPOCSaldoFinal table to an ActiveRecord entity with eighteen typed
' columns, indexed 0 to 17. Every constructor first calls SetSQLProps, which builds the shared
' table schema and registers it with the SubSonicProviderContabilidade provider only on the first
' pass. Only after that does it apply defaults or load a row by key or by column value. Typed
' properties read and write values through GetColumnValue and SetColumnValue, keyed by the names
' in the Columns structure. Each nullable non-string column also has a HasValue flag, because its
' typed getter turns null into 0, False or 1 January 1900. The shared Insert and Update methods
' fill a fresh instance from their arguments and save it under the current web or thread user's
' name. The numbered column accessors depend on the exact order in which GetTableSchema adds the
' columns.
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports SubSonic.DataService
Imports SubSonic.SqlFragment
Imports SubSonic.Sugar
Imports System.Web
Imports System.Threading
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' Table: M_ContaPOCSaldoFinal
    ''' Primary Key: PK_ContaPOCSaldoFinal
    ''' </summary>
    <Serializable()>
    Public Class M_ContaPOCSaldoFinal
        Inherits ActiveRecord(Of M_ContaPOCSaldoFinal)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved row. The schema is built first because defaults and column lookups
        ''' work against it, then defaults are applied, and MarkNew runs last so that a later Save
        ''' inserts rather than updates.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Alternative blank constructor. When useDatabaseDefaults is True it calls ForceDefaults
        ''' instead of SetDefaults; when it is False neither runs, so columns start without any
        ''' defaults applied. In both cases the instance is still marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared step for the default, keyed and by-column constructors, so each applies the base
        ''' class defaults the same way before any row data is loaded.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID. Defaults are applied before the load, so
        ''' loaded values replace them. Unlike the blank constructors, this one does not call
        ''' MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column. Pass one of the names in the Columns structure, such as
        ''' Columns.ContaPOC, so the name matches a column declared in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Runs at the start of every constructor and lazily from Schema. It only delegates to
        ''' GetTableSchema, whose IsSchemaInitialized check makes every call after the first do
        ''' nothing.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Shared entry point to the table description, used by CreateQuery and the numbered column
        ''' accessors. When BaseSchema is still Nothing, the first access builds it, so the schema
        ''' is available before any instance has been constructed.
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
        ''' Builds the table description once for the class. The order of the Add calls defines the
        ''' indexes used by the ...Column accessors below: PK_ContaPOCSaldoFinal is index 0 and
        ''' Fk_DescrCorrespSNC, added last, is index 17. Adding a column anywhere but the end would
        ''' shift every later accessor.
        ''' </summary>
        Private Shared Sub GetTableSchema()

            ' When the base class already reports the schema as initialized, nothing is rebuilt or
            ' registered again, and later constructors reuse BaseSchema.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaPOCSaldoFinal", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The column collection has to exist before the column objects below can be added
                ' to it.
                schema.Columns = New TableSchema.TableColumnCollection()
                ' The table belongs to the dbo schema of the provider's database.
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKContaPOCSaldoFinal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' The primary key is Int32, not nullable and AutoIncrement, so the database
                ' assigns its value on insert. Insert below never sets it.
                colvarPKContaPOCSaldoFinal.ColumnName = "PK_ContaPOCSaldoFinal"
                colvarPKContaPOCSaldoFinal.DataType = DbType.Int32
                ' MaxLength 0 is used for every non-string column; only the AnsiString columns
                ' carry a length.
                colvarPKContaPOCSaldoFinal.MaxLength = 0
                colvarPKContaPOCSaldoFinal.AutoIncrement = True
                colvarPKContaPOCSaldoFinal.IsNullable = False
                colvarPKContaPOCSaldoFinal.IsPrimaryKey = True
                colvarPKContaPOCSaldoFinal.IsForeignKey = False
                colvarPKContaPOCSaldoFinal.IsReadOnly = False
                schema.Columns.Add(colvarPKContaPOCSaldoFinal)

                ' FK_AnoEconomico is a nullable Int32. Despite its prefix, it is not flagged as a
                ' foreign key, so the schema declares no relation for it.
                Dim colvarFKAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFKAnoEconomico.ColumnName = "FK_AnoEconomico"
                colvarFKAnoEconomico.DataType = DbType.Int32
                colvarFKAnoEconomico.MaxLength = 0
                colvarFKAnoEconomico.AutoIncrement = False
                colvarFKAnoEconomico.IsNullable = True
                colvarFKAnoEconomico.IsPrimaryKey = False
                colvarFKAnoEconomico.IsForeignKey = False
                colvarFKAnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarFKAnoEconomico)

                ' ContaPOC is a nullable AnsiString of at most 100 characters. AnsiString is the
                ' DbType for non-Unicode strings.
                Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarContaPOC.ColumnName = "ContaPOC"
                colvarContaPOC.DataType = DbType.AnsiString
                colvarContaPOC.MaxLength = 100
                colvarContaPOC.AutoIncrement = False
                colvarContaPOC.IsNullable = True
                colvarContaPOC.IsPrimaryKey = False
                colvarContaPOC.IsForeignKey = False
                colvarContaPOC.IsReadOnly = False
                schema.Columns.Add(colvarContaPOC)

                ' Descricao allows up to 255 characters, the longest text column in this table.
                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                schema.Columns.Add(colvarDescricao)

                ' ValorDebito is the first of six nullable Double amount columns; their properties
                ' below read a null value back as 0.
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

                ' SaldoFinalDebito is index 6. Its credit counterpart is only added after the
                ' audit columns.
                Dim colvarSaldoFinalDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoFinalDebito.ColumnName = "SaldoFinalDebito"
                colvarSaldoFinalDebito.DataType = DbType.Double
                colvarSaldoFinalDebito.MaxLength = 0
                colvarSaldoFinalDebito.AutoIncrement = False
                colvarSaldoFinalDebito.IsNullable = True
                colvarSaldoFinalDebito.IsPrimaryKey = False
                colvarSaldoFinalDebito.IsForeignKey = False
                colvarSaldoFinalDebito.IsReadOnly = False
                schema.Columns.Add(colvarSaldoFinalDebito)

                ' RegistoManual is a nullable Boolean at index 7; its property reads a null value
                ' back as False.
                Dim colvarRegistoManual As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarRegistoManual.ColumnName = "RegistoManual"
                colvarRegistoManual.DataType = DbType.Boolean
                colvarRegistoManual.MaxLength = 0
                colvarRegistoManual.AutoIncrement = False
                colvarRegistoManual.IsNullable = True
                colvarRegistoManual.IsPrimaryKey = False
                colvarRegistoManual.IsForeignKey = False
                colvarRegistoManual.IsReadOnly = False
                schema.Columns.Add(colvarRegistoManual)

                ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy (indexes 8 to 11) are all
                ' nullable. This class sets them only from values passed to the properties or to
                ' Insert and Update.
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

                ' Because it is added after ModifiedBy, SaldoFinalCredito is index 12 and does not
                ' sit next to SaldoFinalDebito at index 6.
                Dim colvarSaldoFinalCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoFinalCredito.ColumnName = "SaldoFinalCredito"
                colvarSaldoFinalCredito.DataType = DbType.Double
                colvarSaldoFinalCredito.MaxLength = 0
                colvarSaldoFinalCredito.AutoIncrement = False
                colvarSaldoFinalCredito.IsNullable = True
                colvarSaldoFinalCredito.IsPrimaryKey = False
                colvarSaldoFinalCredito.IsForeignKey = False
                colvarSaldoFinalCredito.IsReadOnly = False
                schema.Columns.Add(colvarSaldoFinalCredito)

                ' SaldoInicialDebito is index 13, and SaldoInicialCredito, added next, is index
                ' 14.
                Dim colvarSaldoInicialDebito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoInicialDebito.ColumnName = "SaldoInicialDebito"
                colvarSaldoInicialDebito.DataType = DbType.Double
                colvarSaldoInicialDebito.MaxLength = 0
                colvarSaldoInicialDebito.AutoIncrement = False
                colvarSaldoInicialDebito.IsNullable = True
                colvarSaldoInicialDebito.IsPrimaryKey = False
                colvarSaldoInicialDebito.IsForeignKey = False
                colvarSaldoInicialDebito.IsReadOnly = False
                schema.Columns.Add(colvarSaldoInicialDebito)

                Dim colvarSaldoInicialCredito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoInicialCredito.ColumnName = "SaldoInicialCredito"
                colvarSaldoInicialCredito.DataType = DbType.Double
                colvarSaldoInicialCredito.MaxLength = 0
                colvarSaldoInicialCredito.AutoIncrement = False
                colvarSaldoInicialCredito.IsNullable = True
                colvarSaldoInicialCredito.IsPrimaryKey = False
                colvarSaldoInicialCredito.IsForeignKey = False
                colvarSaldoInicialCredito.IsReadOnly = False
                schema.Columns.Add(colvarSaldoInicialCredito)

                ' SaldoFinalNegativo is a nullable Boolean at index 15.
                Dim colvarSaldoFinalNegativo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSaldoFinalNegativo.ColumnName = "SaldoFinalNegativo"
                colvarSaldoFinalNegativo.DataType = DbType.Boolean
                colvarSaldoFinalNegativo.MaxLength = 0
                colvarSaldoFinalNegativo.AutoIncrement = False
                colvarSaldoFinalNegativo.IsNullable = True
                colvarSaldoFinalNegativo.IsPrimaryKey = False
                colvarSaldoFinalNegativo.IsForeignKey = False
                colvarSaldoFinalNegativo.IsReadOnly = False
                schema.Columns.Add(colvarSaldoFinalNegativo)

                ' Data is a nullable DateTime at index 16; its property reads a null value back as
                ' 1 January 1900.
                Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarData.ColumnName = "Data"
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False
                schema.Columns.Add(colvarData)

                ' Fk_DescrCorrespSNC is a nullable Int32 at index 17, the last column. Like
                ' FK_AnoEconomico, it is not flagged as a foreign key.
                Dim colvarFkDescrCorrespSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFkDescrCorrespSNC.ColumnName = "Fk_DescrCorrespSNC"
                colvarFkDescrCorrespSNC.DataType = DbType.Int32
                colvarFkDescrCorrespSNC.MaxLength = 0
                colvarFkDescrCorrespSNC.AutoIncrement = False
                colvarFkDescrCorrespSNC.IsNullable = True
                colvarFkDescrCorrespSNC.IsPrimaryKey = False
                colvarFkDescrCorrespSNC.IsForeignKey = False
                colvarFkDescrCorrespSNC.IsReadOnly = False
                schema.Columns.Add(colvarFkDescrCorrespSNC)

                ' The built schema is stored in the shared BaseSchema, which Schema, CreateQuery
                ' and the column accessors all read.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaPOCSaldoFinal", schema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new Query over this table. Going through Schema ensures the schema is built
        ''' first, even when no instance has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Typed as a plain Integer because the key column is not nullable. Update sets it to
        ''' select the row it overwrites.
        ''' </summary>
        <XmlAttribute("PK_ContaPOCSaldoFinal")> _
        Public Property PK_ContaPOCSaldoFinal() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ContaPOCSaldoFinal)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ContaPOCSaldoFinal, value)
            End Set
        End Property

        ''' <summary>
        ''' A nullable column exposed as Integer: null reads back as 0, so a stored 0 and a missing
        ''' value look the same. Use FK_AnoEconomicoHasValue to tell them apart.
        ''' </summary>
        <XmlAttribute("FK_AnoEconomico")> _
        Public Property FK_AnoEconomico() As Integer
            Get
                Dim tempValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of XML serialization. As a result, a null FK_AnoEconomico
        ''' is serialized through its attribute as 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_AnoEconomicoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico).HasValue
            End Get
            Set(ByVal value As Boolean)
                ' Setting False writes Nothing, so the column becomes null. Setting True writes 0
                ' only when the column is currently null. For example, a stored 7 stays 7 after
                ' True, while a null becomes 0.
                Dim tempValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.FK_AnoEconomico, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.FK_AnoEconomico, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns have no HasValue pair, since a String property can itself hold Nothing.
        ''' </summary>
        <XmlAttribute("ContaPOC")> _
        Public Property ContaPOC() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaPOC)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ContaPOC, value)
            End Set
        End Property

        ''' <summary>
        ''' The schema limits this column to 255 characters; this setter does no length check of its
        ''' own.
        ''' </summary>
        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        ''' <summary>
        ''' A null amount reads as 0, so a real zero balance and a missing one look the same unless
        ''' ValorDebitoHasValue is checked.
        ''' </summary>
        <XmlAttribute("ValorDebito")> _
        Public Property ValorDebito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorDebito, value)
            End Set
        End Property

        ''' <summary>
        ''' Same rule as the other flags. False nulls the column. True stores 0 only when it is
        ''' null, so an existing 150.25 is kept.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorDebitoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorDebito)
                If Not value Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.ValorDebito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-to-0 read as ValorDebito; check ValorCreditoHasValue to see whether a value is
        ''' actually stored.
        ''' </summary>
        <XmlAttribute("ValorCredito")> _
        Public Property ValorCredito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorCredito, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null ValorCredito stores 0; setting False clears any amount back to
        ''' null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorCreditoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorCredito)
                If Not value Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.ValorCredito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null closing debit balance reads as 0.
        ''' </summary>
        <XmlAttribute("SaldoFinalDebito")> _
        Public Property SaldoFinalDebito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalDebito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.SaldoFinalDebito, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True stores 0 only when SaldoFinalDebito is null; otherwise it leaves the stored
        ''' amount as it is.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SaldoFinalDebitoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalDebito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalDebito)
                If Not value Then
                    SetColumnValue(Columns.SaldoFinalDebito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.SaldoFinalDebito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null value reads as False, so False is ambiguous between "not manual" and "unset".
        ''' RegistoManualHasValue distinguishes the two.
        ''' </summary>
        <XmlAttribute("RegistoManual")> _
        Public Property RegistoManual() As Boolean
            Get
                Dim tempValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RegistoManual)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.RegistoManual, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null column stores False, which turns the placeholder into a real
        ''' stored value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property RegistoManualHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.RegistoManual).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.RegistoManual)
                If Not value Then
                    SetColumnValue(Columns.RegistoManual, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.RegistoManual, False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null date reads as 1 January 1900. A stored 1 January 1900 cannot be told apart from
        ''' null without CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null column writes 1 January 1900 itself, so the fallback date becomes
        ''' a stored value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' The schema limits this to 100 characters.
        ''' </summary>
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
        ''' Same 1 January 1900 fallback as CreatedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False clears ModifiedOn. Setting True fills a null ModifiedOn with 1 January
        ''' 1900 and leaves any existing date untouched.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' The schema limits this to 100 characters, like CreatedBy.
        ''' </summary>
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
        ''' A null closing credit balance reads as 0.
        ''' </summary>
        <XmlAttribute("SaldoFinalCredito")> _
        Public Property SaldoFinalCredito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalCredito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.SaldoFinalCredito, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True stores 0 only when SaldoFinalCredito is null; setting False nulls it.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SaldoFinalCreditoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalCredito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoFinalCredito)
                If Not value Then
                    SetColumnValue(Columns.SaldoFinalCredito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.SaldoFinalCredito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null opening debit balance reads as 0.
        ''' </summary>
        <XmlAttribute("SaldoInicialDebito")> _
        Public Property SaldoInicialDebito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialDebito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.SaldoInicialDebito, value)
            End Set
        End Property

        ''' <summary>
        ''' Same HasValue rule: setting True fills only a null column with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SaldoInicialDebitoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialDebito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialDebito)
                If Not value Then
                    SetColumnValue(Columns.SaldoInicialDebito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.SaldoInicialDebito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null opening credit balance reads as 0.
        ''' </summary>
        <XmlAttribute("SaldoInicialCredito")> _
        Public Property SaldoInicialCredito() As Double
            Get
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialCredito)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.SaldoInicialCredito, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False nulls SaldoInicialCredito. Setting True stores 0 only when no value is
        ''' present.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SaldoInicialCreditoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialCredito).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.SaldoInicialCredito)
                If Not value Then
                    SetColumnValue(Columns.SaldoInicialCredito, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.SaldoInicialCredito, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null value reads as False, so use SaldoFinalNegativoHasValue to tell an unset flag
        ''' from a stored False.
        ''' </summary>
        <XmlAttribute("SaldoFinalNegativo")> _
        Public Property SaldoFinalNegativo() As Boolean
            Get
                Dim tempValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.SaldoFinalNegativo)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.SaldoFinalNegativo, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null column stores False; an existing True is kept.
        ''' </summary>
        <XmlIgnore()> _
        Public Property SaldoFinalNegativoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.SaldoFinalNegativo).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.SaldoFinalNegativo)
                If Not value Then
                    SetColumnValue(Columns.SaldoFinalNegativo, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.SaldoFinalNegativo, False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null Data reads as 1 January 1900, the same fallback the audit dates use.
        ''' </summary>
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.Data, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True fills a null Data with 1 January 1900; setting False clears it.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.Data).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
                If Not value Then
                    SetColumnValue(Columns.Data, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Null reads as 0, just like FK_AnoEconomico.
        ''' </summary>
        <XmlAttribute("Fk_DescrCorrespSNC")> _
        Public Property Fk_DescrCorrespSNC() As Integer
            Get
                Dim tempValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_DescrCorrespSNC)
                If tempValue.HasValue Then
                    Return tempValue.Value
                Else
                    Return 0
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Fk_DescrCorrespSNC, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a null column stores 0; setting False writes Nothing.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_DescrCorrespSNCHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_DescrCorrespSNC).HasValue
            End Get
            Set(ByVal value As Boolean)
                Dim tempValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_DescrCorrespSNC)
                If Not value Then
                    SetColumnValue(Columns.Fk_DescrCorrespSNC, Nothing)
                ElseIf value And Not tempValue.HasValue Then
                    SetColumnValue(Columns.Fk_DescrCorrespSNC, 0)
                End If
            End Set
        End Property

#End Region


#Region "Inserts and Updates"

        ''' <summary>
        ''' Builds a new instance, which the parameterless constructor marks as new, and copies
        ''' every argument onto it. The key is left for the database to assign. The parameters are
        ''' non-nullable, so every nullable column receives a value: passing 0 for varValorDebito
        ''' stores 0, not null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_AnoEconomico As Integer, ByVal varContaPOC As String, ByVal varDescricao As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varSaldoFinalDebito As Double, ByVal varRegistoManual As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varSaldoFinalCredito As Double, ByVal varSaldoInicialDebito As Double, ByVal varSaldoInicialCredito As Double, ByVal varSaldoFinalNegativo As Boolean, ByVal varData As DateTime, ByVal varFk_DescrCorrespSNC As Integer)
            Dim item As New M_ContaPOCSaldoFinal()

            item.FK_AnoEconomico = varFK_AnoEconomico
            item.ContaPOC = varContaPOC
            item.Descricao = varDescricao
            item.ValorDebito = varValorDebito
            item.ValorCredito = varValorCredito
            item.SaldoFinalDebito = varSaldoFinalDebito
            item.RegistoManual = varRegistoManual
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.SaldoFinalCredito = varSaldoFinalCredito
            item.SaldoInicialDebito = varSaldoInicialDebito
            item.SaldoInicialCredito = varSaldoInicialCredito
            item.SaldoFinalNegativo = varSaldoFinalNegativo
            item.Data = varData
            item.Fk_DescrCorrespSNC = varFk_DescrCorrespSNC

            ' Chooses the user name passed to Save. Inside a web request it uses the request's
            ' user; otherwise it uses the current thread's principal, so callers outside a web
            ' request can use the same method.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds a fresh instance without reading the existing row, sets its key, and marks it not
        ''' new so that Save updates the row with that key. Every column is assigned from the
        ''' arguments, so callers must pass the current values of fields they do not mean to change,
        ''' including CreatedOn and CreatedBy.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ContaPOCSaldoFinal As Integer, ByVal varFK_AnoEconomico As Integer, ByVal varContaPOC As String, ByVal varDescricao As String, ByVal varValorDebito As Double, ByVal varValorCredito As Double, ByVal varSaldoFinalDebito As Double, ByVal varRegistoManual As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varSaldoFinalCredito As Double, ByVal varSaldoInicialDebito As Double, ByVal varSaldoInicialCredito As Double, ByVal varSaldoFinalNegativo As Boolean, ByVal varData As DateTime, ByVal varFk_DescrCorrespSNC As Integer)
            Dim item As New M_ContaPOCSaldoFinal()

            item.PK_ContaPOCSaldoFinal = varPK_ContaPOCSaldoFinal
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.ContaPOC = varContaPOC
            item.Descricao = varDescricao
            item.ValorDebito = varValorDebito
            item.ValorCredito = varValorCredito
            item.SaldoFinalDebito = varSaldoFinalDebito
            item.RegistoManual = varRegistoManual
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.SaldoFinalCredito = varSaldoFinalCredito
            item.SaldoInicialDebito = varSaldoInicialDebito
            item.SaldoInicialCredito = varSaldoInicialCredito
            item.SaldoFinalNegativo = varSaldoFinalNegativo
            item.Data = varData
            item.Fk_DescrCorrespSNC = varFk_DescrCorrespSNC
            ' This overrides the MarkNew done by the constructor. Without it, Save would treat the
            ' item as new and attempt an insert carrying an explicit key.
            item.IsNew = False
            ' The same user-name choice as in Insert: the web request's user when a request
            ' exists, otherwise the thread principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"

        ''' <summary>
        ''' Returns position 0 of Schema.Columns. These accessors use fixed indexes, so each one is
        ''' correct only while GetTableSchema keeps adding columns in the current order.
        ''' </summary>
        Public Shared ReadOnly Property PK_ContaPOCSaldoFinalColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 matches FK_AnoEconomico, the second column added.
        ''' </summary>
        Public Shared ReadOnly Property FK_AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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

        ''' <summary>
        ''' Index 6 is SaldoFinalDebito.
        ''' </summary>
        Public Shared ReadOnly Property SaldoFinalDebitoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property RegistoManualColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        ''' <summary>
        ''' Index 12 is SaldoFinalCredito, which follows ModifiedBy in the schema rather than
        ''' SaldoFinalDebito.
        ''' </summary>
        Public Shared ReadOnly Property SaldoFinalCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property SaldoInicialDebitoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property SaldoInicialCreditoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property SaldoFinalNegativoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        ''' <summary>
        ''' Index 17, the last column added; a Schema with fewer columns would make this index fail.
        ''' </summary>
        Public Shared ReadOnly Property Fk_DescrCorrespSNCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        ''' <summary>
        ''' Column-name constants used by every property getter and setter, and usable with the
        ''' name-taking constructor. Each string must equal the ColumnName given to the same column
        ''' in GetTableSchema.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic Structure needs at least one instance member, and shared fields do
            ''' not count toward that, so this field lets the structure compile.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_ContaPOCSaldoFinal As String = "PK_ContaPOCSaldoFinal"
            Public Shared FK_AnoEconomico As String = "FK_AnoEconomico"
            Public Shared ContaPOC As String = "ContaPOC"
            Public Shared Descricao As String = "Descricao"
            Public Shared ValorDebito As String = "ValorDebito"
            Public Shared ValorCredito As String = "ValorCredito"
            Public Shared SaldoFinalDebito As String = "SaldoFinalDebito"
            Public Shared RegistoManual As String = "RegistoManual"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared SaldoFinalCredito As String = "SaldoFinalCredito"
            Public Shared SaldoInicialDebito As String = "SaldoInicialDebito"
            Public Shared SaldoInicialCredito As String = "SaldoInicialCredito"
            Public Shared SaldoFinalNegativo As String = "SaldoFinalNegativo"
            ''' <summary>
            ''' Names the "Data" column, index 16.
            ''' </summary>
            Public Shared Data As String = "Data"
            Public Shared Fk_DescrCorrespSNC As String = "Fk_DescrCorrespSNC"

        End Structure

#End Region


    End Class
End Namespace
