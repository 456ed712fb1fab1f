' Maps one row of the dbo table D_RubricasOrcamentais to a SubSonic ActiveRecord. Each column is
' exposed as a typed property that reads and writes the record's column store through
' GetColumnValue and SetColumnValue. The shared table schema is built once, stored in BaseSchema
' and registered with the SubSonicProviderContabilidade provider. Every constructor and the Schema
' accessor go through SetSQLProps first, so column lookups always have a schema to resolve
' against. The shared Insert and Update helpers fill a fresh record from arguments and save it
' under the current web or thread user name, while the typed Column accessors pick schema columns
' by their position in GetTableSchema.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' Marked serializable and decorated for XmlSerializer. Each column property becomes an XML
    ''' attribute of the same name, while the HasValue companions are excluded with XmlIgnore. A
    ''' null numeric, boolean or date column is therefore written as its getter's fallback value (0,
    ''' False or the placeholder date), and after a round trip it comes back as that stored value
    ''' rather than as null.
    ''' </summary>
    <Serializable()> _
    Public Class D_RubricasOrcamentais
        Inherits ActiveRecord(Of D_RubricasOrcamentais)

#Region "Props"
        ''' <summary>
        ''' The schema marks this column as the auto-increment primary key. Insert never assigns it
        ''' and leaves the value to the database, while Update must set it because it is the only
        ''' thing that picks which row is written.
        ''' </summary>
        <XmlAttribute("PK_RubricaOrcamental")> _
        Public Property [PK_RubricaOrcamental] As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_RubricaOrcamental)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_RubricaOrcamental, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property [FK_Escola] As Integer
            Get
                ' The column is read as Integer? so that a database null can be seen. Returning
                ' Nothing from an Integer property yields 0 in Visual Basic, so a null FK_Escola
                ' and a stored 0 both read as 0, and FK_EscolaHasValue is the only way to tell
                ' them apart.
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property
        ''' <summary>
        ''' Reports and controls whether FK_Escola is null. Every nullable value-type column below
        ''' repeats this same getter and setter pattern with its own fallback value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property [FK_EscolaHasValue] As Boolean
            Get
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                ' Setting False always writes a null. Setting True writes 0 only when the column
                ' is currently null, so an existing value such as 42 survives FK_EscolaHasValue =
                ' True unchanged, while a null becomes 0.
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property
        <XmlAttribute("AnoEconomico")> _
        Public Property [AnoEconomico] As Integer
            Get
                ' Same null-to-0 read as FK_Escola: a null year reads as 0. Check
                ' AnoEconomicoHasValue before treating 0 as a real value.
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [AnoEconomicoHasValue] As Boolean
            Get
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property
        <XmlAttribute("Coluna")> _
        Public Property [Coluna] As Integer
            Get
                ' A null Coluna also reads as 0 and can only be told apart from a stored 0 through
                ' ColunaHasValue.
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.Coluna)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Coluna, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ColunaHasValue] As Boolean
            Get
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.Coluna)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Integer? = GetColumnValue(Of Integer?)(Columns.Coluna)
                If Not value Then
                    SetColumnValue(Columns.Coluna, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.Coluna, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Strings carry Nothing straight through, so this column needs no HasValue companion. The
        ''' schema declares it as an ANSI string with MaxLength 255, and this property does not
        ''' shorten longer text itself.
        ''' </summary>
        <XmlAttribute("Descricao")> _
        Public Property [Descricao] As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("Valor")> _
        Public Property [Valor] As Double
            Get
                ' A null Valor reads as 0.0 through the same Return Nothing conversion, this time
                ' to Double. Use ValorHasValue to separate a missing amount from a zero amount.
                Dim rt As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Valor, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorHasValue] As Boolean
            Get
                Dim rt As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Double? = GetColumnValue(Of Double?)(Columns.Valor)
                If Not value Then
                    SetColumnValue(Columns.Valor, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.Valor, 0)
                End If
            End Set
        End Property
        <XmlAttribute("FK_ReceitaEstado")> _
        Public Property [FK_ReceitaEstado] As Integer
            Get
                ' Null reads as 0 here as well. Like FK_Escola, this column is not flagged as a
                ' foreign key in the schema, so the property only stores the number.
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_ReceitaEstado, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [FK_ReceitaEstadoHasValue] As Boolean
            Get
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaEstado)
                If Not value Then
                    SetColumnValue(Columns.FK_ReceitaEstado, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.FK_ReceitaEstado, 0)
                End If
            End Set
        End Property
        <XmlAttribute("CreatedOn")> _
        Public Property [CreatedOn] As DateTime
            Get
                Dim rt As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' A null date does not read as DateTime.MinValue but as the fixed placeholder
                ' DateTime constructed on this line. CreatedOnHasValue = True writes that same
                ' placeholder, so code that tests for "no real date" must compare against this
                ' exact value.
                If rt Is Nothing Then Return New DateTime(1900, 1, 1) Else Return rt.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [CreatedOnHasValue] As Boolean
            Get
                Dim rt As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("CreatedBy")> _
        Public Property [CreatedBy] As String
            Get
                ' Plain string column; the schema gives it MaxLength 50 ANSI characters. Update
                ' overwrites it with whatever the caller passes.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property [ModifiedOn] As DateTime
            Get
                Dim rt As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' Uses the same placeholder DateTime as CreatedOn when the column is null.
                If rt Is Nothing Then Return New DateTime(1900, 1, 1) Else Return rt.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ModifiedOnHasValue] As Boolean
            Get
                Dim rt As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("ModifiedBy")> _
        Public Property [ModifiedBy] As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("Ativo")> _
        Public Property [Ativo] As Boolean
            Get
                Dim rt As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
                ' A null Ativo reads as False, which is the same as a stored False. AtivoHasValue
                ' is the only way to tell them apart.
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Ativo, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [AtivoHasValue] As Boolean
            Get
                Dim rt As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
                If Not value Then
                    SetColumnValue(Columns.Ativo, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    ' Turning AtivoHasValue on for a null column writes False, not True. Making
                    ' the column non-null therefore leaves the record reading as inactive.
                    SetColumnValue(Columns.Ativo, False)
                End If
            End Set
        End Property
        <XmlAttribute("CodigoInternoCol6")> _
        Public Property [CodigoInternoCol6] As Integer
            Get
                ' Null reads as 0; use CodigoInternoCol6HasValue to tell a missing code from a
                ' stored 0.
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoInternoCol6)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.CodigoInternoCol6, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [CodigoInternoCol6HasValue] As Boolean
            Get
                Dim rt As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoInternoCol6)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Integer? = GetColumnValue(Of Integer?)(Columns.CodigoInternoCol6)
                If Not value Then
                    SetColumnValue(Columns.CodigoInternoCol6, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.CodigoInternoCol6, 0)
                End If
            End Set
        End Property
        <XmlAttribute("ValorPosseTesouro")> _
        Public Property [ValorPosseTesouro] As Double
            Get
                ' Double column with the same null-to-0.0 read as Valor.
                Dim rt As Double? = GetColumnValue(Of Double?)(Columns.ValorPosseTesouro)
                If rt Is Nothing Then Return Nothing Else Return rt.Value
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorPosseTesouro, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property [ValorPosseTesouroHasValue] As Boolean
            Get
                Dim rt As Double? = GetColumnValue(Of Double?)(Columns.ValorPosseTesouro)
                If rt Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempControl As Double? = GetColumnValue(Of Double?)(Columns.ValorPosseTesouro)
                If Not value Then
                    SetColumnValue(Columns.ValorPosseTesouro, Nothing)
                ElseIf value And tempControl Is Nothing Then
                    SetColumnValue(Columns.ValorPosseTesouro, 0)
                End If
            End Set
        End Property
#End Region

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved record. The schema is prepared first so that SetDefaults has columns
        ''' to work on, and MarkNew comes last so that a later Save inserts a row instead of
        ''' updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' With False, neither SetDefaults nor ForceDefaults runs, so the columns start without the
        ''' defaults the parameterless constructor applies. With True, ForceDefaults is used instead
        ''' of SetDefaults.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)

            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared defaults step for the parameterless and loading constructors; SetDefaults itself
        ''' comes from the ActiveRecord base class.
        ''' </summary>
        Private Sub InitSetDefaults()

            SetDefaults()
        End Sub

        ''' <summary>
        ''' Defaults are applied first and then overwritten by LoadByKey with the row whose primary
        ''' key matches keyID. Unlike the other constructors, this one does not call MarkNew, so the
        ''' record's new or loaded state is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any single column. Pass a name from the Columns structure so that it matches
        ''' the ColumnName declared in GetTableSchema exactly.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region "Schema and Query Accessor  "

        ''' <summary>
        ''' Called at the start of every constructor and by Schema. The real work is in
        ''' GetTableSchema, which skips its whole body once the schema has been initialized.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema lazily when BaseSchema is still empty. This lets shared callers such
        ''' as CreateQuery and the typed Column properties work without constructing a record first.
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
            ' The IsSchemaInitialized guard keeps the table description from being rebuilt and
            ' re-registered on every construction. The order of the Columns.Add calls below fixes
            ' the indexes used by the typed Column properties, from PK_RubricaOrcamental at 0 to
            ' ValorPosseTesouro at 13. Adding a column anywhere but the end shifts every later
            ' accessor.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_RubricasOrcamentais", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns
                Dim colvarPKRubricaOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarPKRubricaOrcamental.ColumnName = "PK_RubricaOrcamental"
                colvarPKRubricaOrcamental.DataType = DbType.Int32
                colvarPKRubricaOrcamental.MaxLength = 0
                ' Auto-increment plus primary key is why Insert leaves PK_RubricaOrcamental unset
                ' and Update must supply it.
                colvarPKRubricaOrcamental.AutoIncrement = True
                colvarPKRubricaOrcamental.IsNullable = False
                colvarPKRubricaOrcamental.IsPrimaryKey = True
                colvarPKRubricaOrcamental.IsForeignKey = False
                colvarPKRubricaOrcamental.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKRubricaOrcamental)

                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEscola)

                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                tblSchema.Columns.Add(colvarAnoEconomico)

                Dim colvarColuna As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarColuna.ColumnName = "Coluna"
                colvarColuna.DataType = DbType.Int32
                colvarColuna.MaxLength = 0
                colvarColuna.AutoIncrement = False
                colvarColuna.IsNullable = True
                colvarColuna.IsPrimaryKey = False
                colvarColuna.IsForeignKey = False
                colvarColuna.IsReadOnly = False
                tblSchema.Columns.Add(colvarColuna)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDescricao.ColumnName = "Descricao"
                ' AnsiString with MaxLength 255 describes the Descricao column to SubSonic. The
                ' same kind of declaration gives CreatedBy and ModifiedBy a length of 50 further
                ' down.
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                tblSchema.Columns.Add(colvarDescricao)

                Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValor.ColumnName = "Valor"
                colvarValor.DataType = DbType.Double
                colvarValor.MaxLength = 0
                colvarValor.AutoIncrement = False
                colvarValor.IsNullable = True
                colvarValor.IsPrimaryKey = False
                colvarValor.IsForeignKey = False
                colvarValor.IsReadOnly = False
                tblSchema.Columns.Add(colvarValor)

                Dim colvarFK_ReceitaEstado As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarFK_ReceitaEstado.ColumnName = "FK_ReceitaEstado"
                colvarFK_ReceitaEstado.DataType = DbType.Int32
                colvarFK_ReceitaEstado.MaxLength = 0
                colvarFK_ReceitaEstado.AutoIncrement = False
                colvarFK_ReceitaEstado.IsNullable = True
                colvarFK_ReceitaEstado.IsPrimaryKey = False
                colvarFK_ReceitaEstado.IsForeignKey = False
                colvarFK_ReceitaEstado.IsReadOnly = False
                tblSchema.Columns.Add(colvarFK_ReceitaEstado)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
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

                Dim colvarAtivo As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarAtivo.ColumnName = "Ativo"
                colvarAtivo.DataType = DbType.Boolean
                colvarAtivo.MaxLength = 0
                colvarAtivo.AutoIncrement = False
                colvarAtivo.IsNullable = True
                colvarAtivo.IsPrimaryKey = False
                colvarAtivo.IsForeignKey = False
                colvarAtivo.IsReadOnly = False
                tblSchema.Columns.Add(colvarAtivo)

                Dim colvarCodigoInternoCol6 As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCodigoInternoCol6.ColumnName = "CodigoInternoCol6"
                colvarCodigoInternoCol6.DataType = DbType.Int32
                colvarCodigoInternoCol6.MaxLength = 0
                colvarCodigoInternoCol6.AutoIncrement = False
                colvarCodigoInternoCol6.IsNullable = True
                colvarCodigoInternoCol6.IsPrimaryKey = False
                colvarCodigoInternoCol6.IsForeignKey = False
                colvarCodigoInternoCol6.IsReadOnly = False
                tblSchema.Columns.Add(colvarCodigoInternoCol6)

                Dim colvarValorPosseTesouro As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarValorPosseTesouro.ColumnName = "ValorPosseTesouro"
                colvarValorPosseTesouro.DataType = DbType.Double
                colvarValorPosseTesouro.MaxLength = 0
                colvarValorPosseTesouro.AutoIncrement = False
                colvarValorPosseTesouro.IsNullable = True
                colvarValorPosseTesouro.IsPrimaryKey = False
                colvarValorPosseTesouro.IsForeignKey = False
                colvarValorPosseTesouro.IsReadOnly = False
                tblSchema.Columns.Add(colvarValorPosseTesouro)
                ' BaseSchema is assigned only after all fourteen columns are in place, so from
                ' here on Schema returns it and stops calling SetSQLProps.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_RubricasOrcamentais", tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Starts a SubSonic Query against this table. Going through Schema guarantees the schema
        ''' exists before the query is built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column-name constants used by every property, by LoadByParam callers and by the schema.
        ''' Each string must equal the ColumnName given in GetTableSchema, or GetColumnValue and
        ''' SetColumnValue would not match any schema column.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' Visual Basic requires a structure to declare at least one instance member, and that
            ''' is all this field provides; it holds no data.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_RubricaOrcamental As String = "PK_RubricaOrcamental"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Coluna As String = "Coluna"
            Public Shared Descricao As String = "Descricao"
            Public Shared Valor As String = "Valor"
            Public Shared FK_ReceitaEstado As String = "FK_ReceitaEstado"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared Ativo As String = "Ativo"
            Public Shared CodigoInternoCol6 As String = "CodigoInternoCol6"
            Public Shared ValorPosseTesouro As String = "ValorPosseTesouro"
        End Structure

#End Region

#Region "Insert, Update, Destroy"

        ''' <summary>
        ''' Builds a record through the parameterless constructor, so defaults are applied and it is
        ''' marked new. It assigns every column except the auto-increment key and then saves it as
        ''' an insert. The numeric, boolean and date parameters are non-nullable value types, so
        ''' this method cannot store null in FK_Escola, AnoEconomico or the other nullable columns;
        ''' passing 0 stores 0. Only the string parameters can carry Nothing.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, _
                                 ByVal varAnoEconomico As Integer, _
                                 ByVal varColuna As Integer, _
                                 ByVal varDescricao As String, _
                                 ByVal varValor As Double, _
                                 ByVal varFK_ReceitaEstado As Integer, _
                                varCreatedOn As DateTime, _
                                varCreatedBy As String, _
                                varModifiedOn As DateTime, _
                                varModifiedBy As String, _
                                varAtivo As Boolean, _
                                varCodigoInternoCol6 As Integer, _
                                varValorPosseTesouro As Double
                           )
            Dim item As New D_RubricasOrcamentais()

            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.Coluna = varColuna
            item.Descricao = varDescricao
            item.Valor = varValor
            item.FK_ReceitaEstado = varFK_ReceitaEstado
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.Ativo = varAtivo
            item.CodigoInternoCol6 = varCodigoInternoCol6
            item.ValorPosseTesouro = varValorPosseTesouro
            ' Outside an ASP.NET request HttpContext.Current is Nothing, so the thread's current
            ' principal supplies the user name that is handed to Save.
            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Does not load the existing row. A blank record receives the key and every column from
        ''' the arguments, including CreatedOn and CreatedBy, so each stored value is replaced.
        ''' Callers must pass the current values for any column they do not mean to change, and a
        ''' nullable column cannot be written back as null through this method.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_RubricaOrcamental As Integer, _
                                ByVal varFK_Escola As Integer, _
                                 ByVal varAnoEconomico As Integer, _
                                 ByVal varColuna As Integer, _
                                 ByVal varDescricao As String, _
                                 ByVal varValor As Double, _
                                 ByVal varFK_ReceitaEstado As Integer, _
                                varCreatedOn As DateTime, _
                                varCreatedBy As String, _
                                varModifiedOn As DateTime, _
                                varModifiedBy As String, _
                                varAtivo As Boolean, _
                                varCodigoInternoCol6 As Integer, _
                                varValorPosseTesouro As Double
                          )
            Dim item As New D_RubricasOrcamentais()

            item.PK_RubricaOrcamental = varPK_RubricaOrcamental
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.Coluna = varColuna
            item.Descricao = varDescricao
            item.Valor = varValor
            item.FK_ReceitaEstado = varFK_ReceitaEstado
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.Ativo = varAtivo
            item.CodigoInternoCol6 = varCodigoInternoCol6
            item.ValorPosseTesouro = varValorPosseTesouro
            ' The constructor marked the record as new. Without this line, Save would try an
            ' insert and the database would generate a fresh key instead of updating the row with
            ' varPK_RubricaOrcamental.
            item.IsNew = False
            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' The typed accessors index Schema.Columns by position, matching the Add order in
        ''' GetTableSchema; index 0 is the primary key.
        ''' </summary>
        Public Shared ReadOnly Property PK_RubricaOrcamentalColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property ColunaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ReceitaEstadoColumn() As TableSchema.TableColumn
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

        Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
            Get
                ' Index 11 is correct only while Ativo remains the twelfth column added in
                ' GetTableSchema.
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoInternoCol6Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        ''' <summary>
        ''' 13 is the last column added. A column appended to GetTableSchema would take index 14 and
        ''' would need its own accessor.
        ''' </summary>
        Public Shared ReadOnly Property ValorPosseTesouroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

#End Region

    End Class

End Namespace
