' Maps one row of the dbo.G_GuiaCompRec table onto a SubSonic ActiveRecord object. The first use
' of the class, through a constructor or the shared Schema property, builds the table description
' once and registers it with the SubSonicProviderContabilidade provider. Every later column
' access, typed column lookup and query depends on that description. Typed properties read and
' write column values by name through the base class and turn database nulls into fixed fallback
' values, while companion HasValue properties report and control the null state. The shared Insert
' and Update methods build a fresh object from a full argument list and save it under the name of
' the current web or thread user.
Imports SubSonic
Imports System.Xml.Serialization
Imports System.Web

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the G_GuiaCompRec table.
    ''' </summary>
    <Serializable()> _
    Public Class G_GuiaCompRec
        Inherits ActiveRecord(Of G_GuiaCompRec)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved row. The schema is built first so the columns exist before defaults
        ''' are applied. MarkNew then flags the object so that a later Save inserts it rather than
        ''' updating.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
        ''' asks the base class for the database defaults through ForceDefaults; with False no
        ''' defaults are applied at all. In both cases the object is marked new, so Save inserts it.
        ''' </summary>
        Public Sub New(useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' The one place where the class applies its default column values. The parameterless, key
        ''' and column/value constructors all route through it, while the Boolean constructor
        ''' bypasses it.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by its primary key value. The order is schema, then defaults, then
        ''' the load. Unlike the two constructors above, it does not call MarkNew.
        ''' </summary>
        Public Sub New(keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose column named columnName equals columnValue, following the same order
        ''' as the key constructor. Passing one of the strings from the Columns structure, such as
        ''' Columns.NGuia, keeps the name in step with the schema.
        ''' </summary>
        Public Sub New(columnName As String, columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Protected entry point used by every constructor and by the Schema property. It only
        ''' forwards to GetTableSchema, whose own guard turns repeated calls into no-ops once the
        ''' schema exists.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily returns the shared table description. If BaseSchema has not been assigned yet,
        ''' for example when a static member such as CreateQuery or a typed column is used before
        ''' any instance exists, it builds the schema first and then returns it.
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
        ''' Does all its work only while IsSchemaInitialized is false, so later calls return at
        ''' once. It creates the table against the named provider, adds twenty column definitions,
        ''' publishes the result as BaseSchema and registers it with the same provider under the
        ''' table name.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("G_GuiaCompRec", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are added below in a fixed order. The typed column properties further
                ' down fetch them by position 0 to 19, so inserting or reordering a block here
                ' shifts every one of those indexes.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                ' Primary key: a non-nullable, auto-incrementing Int32. This is the only column
                ' not marked nullable, which is why its property reads a plain Integer with no
                ' null fallback and has no HasValue companion.
                Dim colvarPKGuiaCompRec As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPKGuiaCompRec.ColumnName = "PK_GuiaCompRec"
                colvarPKGuiaCompRec.DataType = DbType.Int32
                colvarPKGuiaCompRec.MaxLength = 0
                colvarPKGuiaCompRec.AutoIncrement = True
                colvarPKGuiaCompRec.IsNullable = False
                colvarPKGuiaCompRec.IsPrimaryKey = True
                colvarPKGuiaCompRec.IsForeignKey = False
                colvarPKGuiaCompRec.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKGuiaCompRec)

                ' NGuia is a nullable Int32. Every column from here on is nullable, so each
                ' non-string one gets a HasValue companion property, while the string columns
                ' carry null directly in their String value.
                Dim colvarNGuia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNGuia.ColumnName = "NGuia"
                colvarNGuia.DataType = DbType.Int32
                colvarNGuia.MaxLength = 0
                colvarNGuia.AutoIncrement = False
                colvarNGuia.IsNullable = True
                colvarNGuia.IsPrimaryKey = False
                colvarNGuia.IsForeignKey = False
                colvarNGuia.IsReadOnly = False
                schemaTable.Columns.Add(colvarNGuia)

                ' Despite the FK prefix, IsForeignKey is False here and for FK_Escola, so the
                ' schema records no relation to another table for either column.
                Dim colvarFKFonteFinanciamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
                colvarFKFonteFinanciamento.DataType = DbType.Int32
                colvarFKFonteFinanciamento.MaxLength = 0
                colvarFKFonteFinanciamento.AutoIncrement = False
                colvarFKFonteFinanciamento.IsNullable = True
                colvarFKFonteFinanciamento.IsPrimaryKey = False
                colvarFKFonteFinanciamento.IsForeignKey = False
                colvarFKFonteFinanciamento.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKFonteFinanciamento)

                ' Valor is declared as DbType.Double, and its property surfaces it as a Double.
                Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarValor.ColumnName = "Valor"
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                schemaTable.Columns.Add(colvarValor)

                ' Pagamento is a nullable DateTime; its property shows a NULL as 1 January 1900.
                Dim colvarPagamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPagamento.ColumnName = "Pagamento"
                colvarPagamento.DataType = DbType.DateTime
                colvarPagamento.MaxLength = 0
                colvarPagamento.AutoIncrement = False
                colvarPagamento.IsNullable = True
                colvarPagamento.IsPrimaryKey = False
                colvarPagamento.IsForeignKey = False
                colvarPagamento.IsReadOnly = False
                schemaTable.Columns.Add(colvarPagamento)

                ' NReqFundos is a nullable Int32 with the same null-to-zero handling as NGuia.
                Dim colvarNReqFundos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNReqFundos.ColumnName = "NReqFundos"
                colvarNReqFundos.DataType = DbType.Int32
                colvarNReqFundos.MaxLength = 0
                colvarNReqFundos.AutoIncrement = False
                colvarNReqFundos.IsNullable = True
                colvarNReqFundos.IsPrimaryKey = False
                colvarNReqFundos.IsForeignKey = False
                colvarNReqFundos.IsReadOnly = False
                schemaTable.Columns.Add(colvarNReqFundos)

                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                schemaTable.Columns.Add(colvarFKEscola)

                ' AnoEconomico is a nullable Int32, so an unset year reads as 0 through its
                ' property.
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

                ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are ordinary nullable columns in
                ' this schema. The Insert and Update methods below write all four from caller
                ' arguments.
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

                ' AnsiString with MaxLength 50 declares non-Unicode text of up to 50 characters.
                ' ModifiedBy uses the same limit, while DeletedBy allows 255 and DescricaoDUC 100.
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 50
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
                colvarModifiedBy.MaxLength = 50
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

                ' DataGuia is a nullable DateTime, shown as 1 January 1900 when NULL.
                Dim colvarDataGuia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDataGuia.ColumnName = "DataGuia"
                colvarDataGuia.DataType = DbType.DateTime
                colvarDataGuia.MaxLength = 0
                colvarDataGuia.AutoIncrement = False
                colvarDataGuia.IsNullable = True
                colvarDataGuia.IsPrimaryKey = False
                colvarDataGuia.IsForeignKey = False
                colvarDataGuia.IsReadOnly = False
                schemaTable.Columns.Add(colvarDataGuia)

                ' GuiaExportadaIGEFENoMes is a nullable Int32 that reads as 0 when NULL.
                Dim colvarGuiaExportadaIGEFENoMes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarGuiaExportadaIGEFENoMes.ColumnName = "GuiaExportadaIGEFENoMes"
                colvarGuiaExportadaIGEFENoMes.DataType = DbType.Int32
                colvarGuiaExportadaIGEFENoMes.MaxLength = 0
                colvarGuiaExportadaIGEFENoMes.AutoIncrement = False
                colvarGuiaExportadaIGEFENoMes.IsNullable = True
                colvarGuiaExportadaIGEFENoMes.IsPrimaryKey = False
                colvarGuiaExportadaIGEFENoMes.IsForeignKey = False
                colvarGuiaExportadaIGEFENoMes.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaExportadaIGEFENoMes)

                ' DeletedOn and DeletedBy are plain nullable columns. Nothing in this class
                ' filters rows on them.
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
                colvarDeletedBy.MaxLength = 255
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedBy)

                ' GuiaEstorno, Reembolso and GuiaDePessoal are nullable DbType.Boolean columns, so
                ' each can hold true, false or NULL.
                Dim colvarGuiaEstorno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarGuiaEstorno.ColumnName = "GuiaEstorno"
                colvarGuiaEstorno.DataType = DbType.Boolean
                colvarGuiaEstorno.MaxLength = 0
                colvarGuiaEstorno.AutoIncrement = False
                colvarGuiaEstorno.IsNullable = True
                colvarGuiaEstorno.IsPrimaryKey = False
                colvarGuiaEstorno.IsForeignKey = False
                colvarGuiaEstorno.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaEstorno)

                Dim colvarReembolso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarReembolso.ColumnName = "Reembolso"
                colvarReembolso.DataType = DbType.Boolean
                colvarReembolso.MaxLength = 0
                colvarReembolso.AutoIncrement = False
                colvarReembolso.IsNullable = True
                colvarReembolso.IsPrimaryKey = False
                colvarReembolso.IsForeignKey = False
                colvarReembolso.IsReadOnly = False
                schemaTable.Columns.Add(colvarReembolso)

                ' DescricaoDUC is non-Unicode text limited to 100 characters.
                Dim colvarDescricaoDUC As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDescricaoDUC.ColumnName = "DescricaoDUC"
                colvarDescricaoDUC.DataType = DbType.AnsiString
                colvarDescricaoDUC.MaxLength = 100
                colvarDescricaoDUC.AutoIncrement = False
                colvarDescricaoDUC.IsNullable = True
                colvarDescricaoDUC.IsPrimaryKey = False
                colvarDescricaoDUC.IsForeignKey = False
                colvarDescricaoDUC.IsReadOnly = False
                schemaTable.Columns.Add(colvarDescricaoDUC)

                Dim colvarGuiaDePessoal As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarGuiaDePessoal.ColumnName = "GuiaDePessoal"
                colvarGuiaDePessoal.DataType = DbType.Boolean
                colvarGuiaDePessoal.MaxLength = 0
                colvarGuiaDePessoal.AutoIncrement = False
                colvarGuiaDePessoal.IsNullable = True
                colvarGuiaDePessoal.IsPrimaryKey = False
                colvarGuiaDePessoal.IsForeignKey = False
                colvarGuiaDePessoal.IsReadOnly = False
                schemaTable.Columns.Add(colvarGuiaDePessoal)

                ' BaseSchema is assigned only after all twenty columns have been added, and only
                ' then is the table registered with the provider so that queries by table name can
                ' find it.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiaCompRec", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query over this table. Going through Schema ensures the table
        ''' description is built first if nothing else has built it yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' The key column is read as a plain Integer with no fallback, matching its non-nullable
        ''' schema definition.
        ''' </summary>
        <XmlAttribute("PK_GuiaCompRec")> _
        Public Property PK_GuiaCompRec As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_GuiaCompRec)
            End Get
            Set(value As Integer)
                ' Update assigns this before saving so that the row to change is identified by it.
                SetColumnValue(Columns.PK_GuiaCompRec, value)
            End Set
        End Property

        ''' <summary>
        ''' Nullable column exposed as a plain Integer. Its null state is visible only through
        ''' NGuiaHasValue.
        ''' </summary>
        <XmlAttribute("NGuia")> _
        Public Property NGuia As Integer
            Get
                ' Reads the column as Integer? and coalesces NULL to 0, so a stored NULL and a
                ' stored 0 both read as 0. For example, a row with NGuia NULL gives NGuia = 0 and
                ' NGuiaHasValue = False, while a row with NGuia 0 gives 0 and True.
                Return If(GetColumnValue(Of Integer?)(Columns.NGuia), 0)
            End Get
            Set(value As Integer)
                ' Any assignment stores a concrete number. NULL can only be written by setting
                ' NGuiaHasValue to False.
                SetColumnValue(Columns.NGuia, value)
            End Set
        End Property

        ''' <summary>
        ''' Companion flag kept out of XML serialization. It reports and controls whether the NGuia
        ''' column is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NGuiaHasValue As Boolean
            Get
                ' True whenever the column holds any number, including 0.
                If GetColumnValue(Of Integer?)(Columns.NGuia).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                ' Reads the current value first so that setting True can tell a NULL apart from an
                ' existing number.
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NGuia)
                ' Setting False clears the column to Nothing, which represents NULL.
                If value = False Then
                    SetColumnValue(Columns.NGuia, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.NGuia, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same NULL-to-zero pattern as NGuia. A 0 read here may mean the column is NULL, so
        ''' FK_FonteFinanciamentoHasValue is the check to use before treating 0 as an id.
        ''' </summary>
        <XmlAttribute("FK_FonteFinanciamento")> _
        Public Property FK_FonteFinanciamento As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento), 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_FonteFinanciamento, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a NULL column writes 0, setting False writes NULL, and setting True on a
        ''' column that already has a value changes nothing.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_FonteFinanciamentoHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
                If value = False Then
                    SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.FK_FonteFinanciamento, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Amount column read as a Double, with 0.0 standing in for NULL.
        ''' </summary>
        <XmlAttribute("Valor")> _
        Public Property Valor As Double
            Get
                ' Example: a NULL column reads as 0.0 and a stored 12.5 reads as 12.5, but
                ' ValorHasValue is True only in the second case.
                Return If(GetColumnValue(Of Double?)(Columns.Valor), 0.0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ValorHasValue As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.Valor).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If value = False Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' Turning the flag on fills a NULL Valor with 0, so Valor still reads 0.0
                    ' afterwards and only the null state changes.
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date column whose NULL reads back as 1 January 1900.
        ''' </summary>
        <XmlAttribute("Pagamento")> _
        Public Property Pagamento As DateTime
            Get
                ' Because NULL is coalesced to New DateTime(1900, 1, 1), a row that actually
                ' stores that date reads the same as a NULL one. PagamentoHasValue is what
                ' separates the two cases.
                Return If(GetColumnValue(Of DateTime?)(Columns.Pagamento), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.Pagamento, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property PagamentoHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.Pagamento).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.Pagamento)
                If value = False Then
                    SetColumnValue(Columns.Pagamento, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' Turning the flag on for a NULL column stores the same 1900-01-01 date the
                    ' getter already returned as its fallback. The visible Pagamento value stays
                    ' the same and only the database column stops being NULL.
                    SetColumnValue(Columns.Pagamento, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Int32 column read with 0 in place of NULL, paired with NReqFundosHasValue.
        ''' </summary>
        <XmlAttribute("NReqFundos")> _
        Public Property NReqFundos As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NReqFundos), 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.NReqFundos, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property NReqFundosHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.NReqFundos).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NReqFundos)
                If value = False Then
                    SetColumnValue(Columns.NReqFundos, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' As with the other integer flags, True only fills a NULL with 0 and leaves an
                    ' existing number untouched.
                    SetColumnValue(Columns.NReqFundos, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like FK_FonteFinanciamento, an Int32 id column with no foreign key recorded in the
        ''' schema. NULL reads as 0.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.FK_Escola), 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_EscolaHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If value = False Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' NULL reads as 0, so a caller that needs to know whether a year was recorded should check
        ''' AnoEconomicoHasValue instead of comparing with 0.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.AnoEconomico), 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If value = False Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Audit date with the 1900-01-01 fallback. The Insert method always assigns it, so rows
        ''' inserted through that method never store NULL here.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' The same three-way rule as the other date flags applies: False writes NULL, True fills
        ''' only a NULL, and True on a set value does nothing.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns have no HasValue companion. This getter substitutes no empty string or
        ''' other fallback and returns whatever GetColumnValue yields for the column.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                ' The setter does no length check, so a value longer than the 50 characters
                ' declared in the schema is passed on to the save as it is.
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Audit date read with the 1900-01-01 fallback and paired with ModifiedOnHasValue.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Plain string pass-through, declared with a 50-character limit in the schema.
        ''' </summary>
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Date of the record, shown as 1 January 1900 when NULL; DataGuiaHasValue tells a real
        ''' value apart from the fallback.
        ''' </summary>
        <XmlAttribute("DataGuia")> _
        Public Property DataGuia As DateTime
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DataGuia), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DataGuia, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DataGuiaHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DataGuia).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataGuia)
                If value = False Then
                    SetColumnValue(Columns.DataGuia, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.DataGuia, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Int32 column read as 0 when NULL, so an unset value and a stored 0 look the same without
        ''' GuiaExportadaIGEFENoMesHasValue.
        ''' </summary>
        <XmlAttribute("GuiaExportadaIGEFENoMes")> _
        Public Property GuiaExportadaIGEFENoMes As Integer
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes), 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.GuiaExportadaIGEFENoMes, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property GuiaExportadaIGEFENoMesHasValue As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.GuiaExportadaIGEFENoMes)
                If value = False Then
                    SetColumnValue(Columns.GuiaExportadaIGEFENoMes, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.GuiaExportadaIGEFENoMes, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read with the 1900-01-01 fallback like the other dates. Insert and Update always pass a
        ''' DateTime for it, so through those methods it is never left NULL.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn As DateTime
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn), New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' String pass-through for a column declared with up to 255 characters, wider than
        ''' CreatedBy and ModifiedBy.
        ''' </summary>
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

        ''' <summary>
        ''' Nullable Boolean collapsed to False on read, so NULL and False look the same.
        ''' GuiaEstornoHasValue tells them apart.
        ''' </summary>
        <XmlAttribute("GuiaEstorno")> _
        Public Property GuiaEstorno As Boolean
            Get
                Return If(GetColumnValue(Of Boolean?)(Columns.GuiaEstorno), False)
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.GuiaEstorno, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property GuiaEstornoHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaEstorno).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaEstorno)
                If value = False Then
                    SetColumnValue(Columns.GuiaEstorno, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' Setting the flag True on a NULL column stores False, not True. The flag only
                    ' controls whether a value exists, and the value written is the same False the
                    ' getter already showed.
                    SetColumnValue(Columns.GuiaEstorno, False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same Boolean pattern as GuiaEstorno: NULL reads as False.
        ''' </summary>
        <XmlAttribute("Reembolso")> _
        Public Property Reembolso As Boolean
            Get
                Return If(GetColumnValue(Of Boolean?)(Columns.Reembolso), False)
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.Reembolso, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ReembolsoHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.Reembolso).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.Reembolso)
                If value = False Then
                    SetColumnValue(Columns.Reembolso, Nothing)
                ElseIf value And Not val.HasValue Then
                    SetColumnValue(Columns.Reembolso, False)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Plain string pass-through for a column declared with up to 100 characters. The setter
        ''' does not enforce that limit.
        ''' </summary>
        <XmlAttribute("DescricaoDUC")> _
        Public Property DescricaoDUC As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoDUC)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DescricaoDUC, value)
            End Set
        End Property

        ''' <summary>
        ''' Nullable Boolean read as False when NULL, paired with GuiaDePessoalHasValue.
        ''' </summary>
        <XmlAttribute("GuiaDePessoal")> _
        Public Property GuiaDePessoal As Boolean
            Get
                Return If(GetColumnValue(Of Boolean?)(Columns.GuiaDePessoal), False)
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.GuiaDePessoal, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property GuiaDePessoalHasValue As Boolean
            Get
                If GetColumnValue(Of Boolean?)(Columns.GuiaDePessoal).HasValue Then Return True Else Return False
            End Get
            Set(value As Boolean)
                Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.GuiaDePessoal)
                If value = False Then
                    SetColumnValue(Columns.GuiaDePessoal, Nothing)
                ElseIf value And Not val.HasValue Then
                    ' A NULL column becomes False when the flag is turned on; a stored True or
                    ' False is kept.
                    SetColumnValue(Columns.GuiaDePessoal, False)
                End If
            End Set
        End Property

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Typed accessors return the TableColumn at a fixed position in Schema.Columns, which
        ''' mirrors the Add order in GetTableSchema. Index 0 is the primary key, and going through
        ''' Schema builds the table first if needed.
        ''' </summary>
        Public Shared ReadOnly Property PK_GuiaCompRecColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property NGuiaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FonteFinanciamentoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        ''' <summary>
        ''' Index 3 is Valor because PK_GuiaCompRec, NGuia and FK_FonteFinanciamento were added
        ''' before it.
        ''' </summary>
        Public Shared ReadOnly Property ValorColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property PagamentoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property NReqFundosColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn As TableSchema.TableColumn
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

        Public Shared ReadOnly Property DataGuiaColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property GuiaExportadaIGEFENoMesColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        ''' <summary>
        ''' Index 14 holds DeletedOn because it is the fifteenth column added in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property DeletedOnColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property GuiaEstornoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property ReembolsoColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoDUCColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        ''' <summary>
        ''' Index 19 is the last of the twenty columns. A column added at the end of GetTableSchema
        ''' would take index 20 without disturbing any of these.
        ''' </summary>
        Public Shared ReadOnly Property GuiaDePessoalColumn As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

#End Region

#Region "Columns Struct"

        ''' <summary>
        ''' Column names held as shared strings, used as the keys for GetColumnValue and
        ''' SetColumnValue in the properties above. Each must match the ColumnName given in
        ''' GetTableSchema exactly for a lookup by name to find its column.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            Public Shared PK_GuiaCompRec As String = "PK_GuiaCompRec"
            Public Shared NGuia As String = "NGuia"
            Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
            Public Shared Valor As String = "Valor"
            Public Shared Pagamento As String = "Pagamento"
            Public Shared NReqFundos As String = "NReqFundos"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DataGuia As String = "DataGuia"
            Public Shared GuiaExportadaIGEFENoMes As String = "GuiaExportadaIGEFENoMes"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            Public Shared GuiaEstorno As String = "GuiaEstorno"
            Public Shared Reembolso As String = "Reembolso"
            Public Shared DescricaoDUC As String = "DescricaoDUC"
            Public Shared GuiaDePessoal As String = "GuiaDePessoal"

        End Structure

#End Region

#Region "Shared Insert Methods"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(varNGuia As Integer, varFK_FonteFinanciamento As Integer, varValor As Double, varPagamento As DateTime, varNReqFundos As Integer, varFK_Escola As Integer, varAnoEconomico As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDataGuia As DateTime, varGuiaExportadaIGEFENoMes As Integer, varDeletedOn As DateTime, varDeletedBy As String, varGuiaEstorno As Boolean, varReembolso As Boolean, varDescricaoDUC As String, varGuiaDePessoal As Boolean)
            ' Runs the parameterless constructor, so the schema exists, defaults are applied and
            ' the object is marked new before any field is assigned.
            Dim item As New G_GuiaCompRec()

            ' Every nullable column is assigned through its plain setter, so this method always
            ' writes a concrete value and never NULL. For example, a caller must pass some
            ' DateTime for Pagamento even when there is no payment, and that date is stored as
            ' given.
            item.NGuia = varNGuia

            item.FK_FonteFinanciamento = varFK_FonteFinanciamento

            item.Valor = varValor

            item.Pagamento = varPagamento

            item.NReqFundos = varNReqFundos

            item.FK_Escola = varFK_Escola

            item.AnoEconomico = varAnoEconomico

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DataGuia = varDataGuia

            item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.GuiaEstorno = varGuiaEstorno

            item.Reembolso = varReembolso

            item.DescricaoDUC = varDescricaoDUC

            item.GuiaDePessoal = varGuiaDePessoal

            ' Save receives a user name: the authenticated web user's name during an HTTP request,
            ' otherwise the name of the current thread principal, as when the code runs outside
            ' ASP.NET.
            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Shared Update Methods"

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(varPK_GuiaCompRec As Integer, varNGuia As Integer, varFK_FonteFinanciamento As Integer, varValor As Double, varPagamento As DateTime, varNReqFundos As Integer, varFK_Escola As Integer, varAnoEconomico As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDataGuia As DateTime, varGuiaExportadaIGEFENoMes As Integer, varDeletedOn As DateTime, varDeletedBy As String, varGuiaEstorno As Boolean, varReembolso As Boolean, varDescricaoDUC As String, varGuiaDePessoal As Boolean)
            ' Builds a new, unloaded object instead of fetching the existing row, so nothing from
            ' the current row survives. All nineteen data columns are set from the arguments,
            ' including audit fields the caller must resend unchanged if they should stay as they
            ' are.
            Dim item As New G_GuiaCompRec()

            ' The key identifies which row the save will change; it is the only column Insert does
            ' not set.
            item.PK_GuiaCompRec = varPK_GuiaCompRec

            item.NGuia = varNGuia

            item.FK_FonteFinanciamento = varFK_FonteFinanciamento

            item.Valor = varValor

            item.Pagamento = varPagamento

            item.NReqFundos = varNReqFundos

            item.FK_Escola = varFK_Escola

            item.AnoEconomico = varAnoEconomico

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DataGuia = varDataGuia

            item.GuiaExportadaIGEFENoMes = varGuiaExportadaIGEFENoMes

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.GuiaEstorno = varGuiaEstorno

            item.Reembolso = varReembolso

            item.DescricaoDUC = varDescricaoDUC

            item.GuiaDePessoal = varGuiaDePessoal

            ' Clearing IsNew after the assignments and before Save makes the save treat the object
            ' as an existing row. Without it, the MarkNew done by the constructor would send the
            ' object down the insert path and create a second row.
            item.IsNew = False

            ' User name chosen the same way as in Insert: the HTTP context user when there is a
            ' request, otherwise the thread principal.
            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

    End Class

End Namespace
