' Maps rows of the dbo table E_OrcamentoValoresApagado, reached through the
' SubSonicProviderContabilidade provider, onto SubSonic ActiveRecord objects. The table schema is
' built once into the shared BaseSchema by GetTableSchema. That happens when a constructor calls
' SetSQLProps or when Schema is first read, and the schema is then registered with the provider so
' queries can find it by name. Each property reads and writes its column through GetColumnValue
' and SetColumnValue, keyed by the names in the Columns structure. Nullable numeric and date
' columns are surfaced as plain values, each paired with a HasValue flag. Shared Insert and Update
' fill a fresh instance from arguments and save it under the current user's name, and the typed
' column accessors index the schema by the order in which columns were added.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
<Serializable()> _
Public Class E_OrcamentoValoresApagado
    Inherits ActiveRecord(Of E_OrcamentoValoresApagado)

#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Schema setup has to come first so the columns exist before SetDefaults fills them; MarkNew
    ''' then flags the object as an unsaved row, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()

        SetSQLProps()
        InitSetDefaults()
        MarkNew()

    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is never called here: with
    ''' useDatabaseDefaults False no defaults are applied at all, and with True ForceDefaults is
    ''' used instead; either way the object is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)

        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()

    End Sub

    ''' <summary>
    ''' Wrapper that lets the parameterless and the two loading constructors share the same default
    ''' step before any data is set or loaded.
    ''' </summary>
    Private Sub InitSetDefaults()

        SetDefaults()

    End Sub

    ''' <summary>
    ''' Builds the schema and defaults, then loads the row whose primary key equals keyID; unlike
    ''' the first two constructors, MarkNew is not called here.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)

        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Same as the key constructor but loads by an arbitrary column; columnName should be one of
    ''' the Columns names, e.g. Columns.FK_Orcamento with value 12 loads by matching FK_Orcamento to
    ''' 12.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)

        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)

    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Shared so every constructor and the Schema property funnel through one place; GetTableSchema
    ''' itself skips the work once IsSchemaInitialized is true.
    ''' </summary>
    Protected Shared Sub SetSQLProps()

        GetTableSchema()

    End Sub

    ''' <summary>
    ''' Lazily initializes on first access, so shared callers such as CreateQuery and the typed
    ''' column properties work even if no instance was ever constructed.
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
    ''' Builds the column list once per type, guarded by IsSchemaInitialized. Columns are added in a
    ''' fixed order (key, Tipo, the three FK columns, Bloco, ClassificacaoEconomica, Descricao,
    ''' Valor, EnderecoIP, then the four audit columns), and the typed column properties further
    ''' down rely on that order by index.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then

            'Schema declaration
            Dim schema As New TableSchema.Table("E_OrcamentoValoresApagado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' A fresh, empty collection; every column below is attached to this same schema object
            ' before it is published.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_OrcamentoValorApagado As New TableSchema.TableColumn(schema)
            ' Auto-increment primary key: the database assigns it on insert, which is why Insert
            ' takes no key argument while Update needs one to target the row.
            colvarPK_OrcamentoValorApagado.ColumnName = "PK_OrcamentoValorApagado"
            colvarPK_OrcamentoValorApagado.DataType = DbType.Int32
            colvarPK_OrcamentoValorApagado.MaxLength = 0
            colvarPK_OrcamentoValorApagado.AutoIncrement = True
            colvarPK_OrcamentoValorApagado.IsNullable = False
            colvarPK_OrcamentoValorApagado.IsPrimaryKey = True
            colvarPK_OrcamentoValorApagado.IsForeignKey = False
            colvarPK_OrcamentoValorApagado.IsReadOnly = False


            schema.Columns.Add(colvarPK_OrcamentoValorApagado)

            ' AnsiString maps to a non-Unicode string type; MaxLength 50 is the declared size for
            ' Tipo, and the same size is used for Bloco, ClassificacaoEconomica and EnderecoIP.
            Dim colvarTipo As New TableSchema.TableColumn(schema)
            colvarTipo.ColumnName = "Tipo"
            colvarTipo.DataType = DbType.AnsiString
            colvarTipo.MaxLength = 50
            colvarTipo.AutoIncrement = False
            colvarTipo.IsNullable = True
            colvarTipo.IsPrimaryKey = False
            colvarTipo.IsForeignKey = False
            colvarTipo.IsReadOnly = False

            schema.Columns.Add(colvarTipo)

            ' Nullable integer; IsForeignKey is False, so despite the FK prefix the schema records
            ' no relation, and the same holds for FK_Orcamento and FK_ClassificacaoEconomica.
            ' Because it is nullable, the property below is paired with FK_OrcamentoValorHasValue.
            Dim colvarFK_OrcamentoValor As New TableSchema.TableColumn(schema)
            colvarFK_OrcamentoValor.ColumnName = "FK_OrcamentoValor"
            colvarFK_OrcamentoValor.DataType = DbType.Int32
            colvarFK_OrcamentoValor.MaxLength = 0
            colvarFK_OrcamentoValor.AutoIncrement = False
            colvarFK_OrcamentoValor.IsNullable = True
            colvarFK_OrcamentoValor.IsPrimaryKey = False
            colvarFK_OrcamentoValor.IsForeignKey = False
            colvarFK_OrcamentoValor.IsReadOnly = False

            schema.Columns.Add(colvarFK_OrcamentoValor)

            Dim colvarFK_Orcamento As New TableSchema.TableColumn(schema)
            colvarFK_Orcamento.ColumnName = "FK_Orcamento"
            colvarFK_Orcamento.DataType = DbType.Int32
            colvarFK_Orcamento.MaxLength = 0
            colvarFK_Orcamento.AutoIncrement = False
            colvarFK_Orcamento.IsNullable = True
            colvarFK_Orcamento.IsPrimaryKey = False
            colvarFK_Orcamento.IsForeignKey = False
            colvarFK_Orcamento.IsReadOnly = False

            schema.Columns.Add(colvarFK_Orcamento)

            Dim colvarFK_ClassificacaoEconomica As New TableSchema.TableColumn(schema)
            colvarFK_ClassificacaoEconomica.ColumnName = "FK_ClassificacaoEconomica"
            colvarFK_ClassificacaoEconomica.DataType = DbType.Int32
            colvarFK_ClassificacaoEconomica.MaxLength = 0
            colvarFK_ClassificacaoEconomica.AutoIncrement = False
            colvarFK_ClassificacaoEconomica.IsNullable = True
            colvarFK_ClassificacaoEconomica.IsPrimaryKey = False
            colvarFK_ClassificacaoEconomica.IsForeignKey = False
            colvarFK_ClassificacaoEconomica.IsReadOnly = False

            schema.Columns.Add(colvarFK_ClassificacaoEconomica)

            Dim colvarBloco As New TableSchema.TableColumn(schema)
            colvarBloco.ColumnName = "Bloco"
            colvarBloco.DataType = DbType.AnsiString
            colvarBloco.MaxLength = 50
            colvarBloco.AutoIncrement = False
            colvarBloco.IsNullable = True
            colvarBloco.IsPrimaryKey = False
            colvarBloco.IsForeignKey = False
            colvarBloco.IsReadOnly = False

            schema.Columns.Add(colvarBloco)

            Dim colvarClassificacaoEconomica As New TableSchema.TableColumn(schema)
            colvarClassificacaoEconomica.ColumnName = "ClassificacaoEconomica"
            colvarClassificacaoEconomica.DataType = DbType.AnsiString
            colvarClassificacaoEconomica.MaxLength = 50
            colvarClassificacaoEconomica.AutoIncrement = False
            colvarClassificacaoEconomica.IsNullable = True
            colvarClassificacaoEconomica.IsPrimaryKey = False
            colvarClassificacaoEconomica.IsForeignKey = False
            colvarClassificacaoEconomica.IsReadOnly = False

            schema.Columns.Add(colvarClassificacaoEconomica)

            ' Descricao is the widest text column here at 255, matching CreatedBy and ModifiedBy.
            Dim colvarDescricao As New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

            ' Valor is a nullable double; the Valor property turns a null into 0 and ValorHasValue
            ' tells the two apart.
            Dim colvarValor As New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            schema.Columns.Add(colvarValor)

            Dim colvarEnderecoIP As New TableSchema.TableColumn(schema)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            colvarEnderecoIP.MaxLength = 50
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False

            schema.Columns.Add(colvarEnderecoIP)

            ' The four audit columns are nullable and sit at indexes 10 to 13; the date ones are
            ' read back as 1900-01-01 when null.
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
            colvarCreatedBy.MaxLength = 255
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
            colvarModifiedBy.MaxLength = 255
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            ' BaseSchema is set before registration, so Schema returns the finished table;
            ' registering under the table name lets provider-level queries resolve this table by
            ' name.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_OrcamentoValoresApagado", schema)

        End If

    End Sub

    ''' <summary>
    ''' Reading Schema rather than BaseSchema makes sure the table is built before the query is
    ''' created.
    ''' </summary>
    Public Shared Function CreateQuery() As Query

        Return New Query(Schema)

    End Function

#End Region

#Region " Props "

    ''' <summary>
    ''' The key column is not nullable, so it is read directly as Integer with no HasValue
    ''' companion.
    ''' </summary>
    <XmlAttribute("PK_OrcamentoValorApagado")> _
    Public Property PK_OrcamentoValorApagado() As Integer

        Get

            Return GetColumnValue(Of Integer)(Columns.PK_OrcamentoValorApagado)

        End Get

        Set(ByVal value As Integer)

            SetColumnValue(Columns.PK_OrcamentoValorApagado, value)

        End Set

    End Property

    <XmlAttribute("Tipo")> _
    Public Property Tipo() As String

        Get

            Return GetColumnValue(Of String)(Columns.Tipo)

        End Get

        Set(ByVal value As String)

            SetColumnValue(Columns.Tipo, value)

        End Set

    End Property

    <XmlAttribute("FK_OrcamentoValor")> _
    Public Property FK_OrcamentoValor() As Integer

        Get

            ' A null column reads as 0, so a caller cannot tell null from a stored 0 here;
            ' FK_OrcamentoValorHasValue makes that distinction.
            Dim locFK_OrcamentoValor As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoValor)

            If Not locFK_OrcamentoValor.HasValue Then

                Return 0

            End If

            Return locFK_OrcamentoValor.Value

        End Get

        Set(ByVal value As Integer)

            ' Always writes a concrete integer, so assigning through this setter can never make
            ' the column null; the HasValue setter is the way to do that.
            SetColumnValue(Columns.FK_OrcamentoValor, value)

        End Set

    End Property

    ''' <summary>
    ''' Left out of XML output; reports whether the column holds any value, including 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_OrcamentoValorHasValue() As Boolean

        Get

            If GetColumnValue(Of Integer?)(Columns.FK_OrcamentoValor) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locFK_OrcamentoValor As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoValor)

            ' False clears the column to null; True only writes 0 when the column is currently
            ' null, so an existing value survives. Example: column holds 42, set True, it stays
            ' 42; column null, set True, it becomes 0.
            If Not value Then

                SetColumnValue(Columns.FK_OrcamentoValor, Nothing)

            ElseIf value = True And locFK_OrcamentoValor Is Nothing Then

                SetColumnValue(Columns.FK_OrcamentoValor, 0)

            End If

        End Set

    End Property


    <XmlAttribute("FK_Orcamento")> _
    Public Property FK_Orcamento() As Integer

        Get

            ' Same rule as FK_OrcamentoValor: null reads as 0, and FK_OrcamentoHasValue
            ' distinguishes the two.
            Dim locFK_Orcamento As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Orcamento)

            If Not locFK_Orcamento.HasValue Then

                Return 0

            End If

            Return locFK_Orcamento.Value

        End Get

        Set(ByVal value As Integer)

            SetColumnValue(Columns.FK_Orcamento, value)

        End Set

    End Property

    <XmlIgnore()> _
    Public Property FK_OrcamentoHasValue() As Boolean

        Get

            If GetColumnValue(Of Integer?)(Columns.FK_Orcamento) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locFK_Orcamento As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Orcamento)

            If Not value Then

                SetColumnValue(Columns.FK_Orcamento, Nothing)

            ElseIf value = True And locFK_Orcamento Is Nothing Then

                SetColumnValue(Columns.FK_Orcamento, 0)

            End If

        End Set

    End Property


    <XmlAttribute("FK_ClassificacaoEconomica")> _
    Public Property FK_ClassificacaoEconomica() As Integer

        Get

            ' Null reads as 0 here too; FK_ClassificacaoEconomicaHasValue is the only way to see
            ' that the column is empty.
            Dim locFK_ClassificacaoEconomica As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)

            If Not locFK_ClassificacaoEconomica.HasValue Then

                Return 0

            End If

            Return locFK_ClassificacaoEconomica.Value

        End Get

        Set(ByVal value As Integer)

            SetColumnValue(Columns.FK_ClassificacaoEconomica, value)

        End Set

    End Property

    <XmlIgnore()> _
    Public Property FK_ClassificacaoEconomicaHasValue() As Boolean

        Get

            If GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locFK_ClassificacaoEconomica As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ClassificacaoEconomica)

            ' Clearing writes null; setting True only fills 0 when empty, the same as the other
            ' HasValue setters.
            If Not value Then

                SetColumnValue(Columns.FK_ClassificacaoEconomica, Nothing)

            ElseIf value = True And locFK_ClassificacaoEconomica Is Nothing Then

                SetColumnValue(Columns.FK_ClassificacaoEconomica, 0)

            End If

        End Set

    End Property


    ''' <summary>
    ''' Plain string columns like Bloco pass null straight through in both directions, so they need
    ''' no HasValue companion.
    ''' </summary>
    <XmlAttribute("Bloco")> _
    Public Property Bloco() As String

        Get

            Return GetColumnValue(Of String)(Columns.Bloco)

        End Get

        Set(ByVal value As String)

            SetColumnValue(Columns.Bloco, value)

        End Set

    End Property

    <XmlAttribute("ClassificacaoEconomica")> _
    Public Property ClassificacaoEconomica() As String

        Get

            Return GetColumnValue(Of String)(Columns.ClassificacaoEconomica)

        End Get

        Set(ByVal value As String)

            SetColumnValue(Columns.ClassificacaoEconomica, value)

        End Set

    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String

        Get

            Return GetColumnValue(Of String)(Columns.Descricao)

        End Get

        Set(ByVal value As String)

            SetColumnValue(Columns.Descricao, value)

        End Set

    End Property

    <XmlAttribute("Valor")> _
    Public Property Valor() As Double

        Get

            ' A null Valor reads as 0.0, indistinguishable from a stored zero unless ValorHasValue
            ' is checked.
            Dim locValor As Double? = GetColumnValue(Of Double?)(Columns.Valor)

            If Not locValor.HasValue Then

                Return 0

            End If

            Return locValor.Value

        End Get

        Set(ByVal value As Double)

            SetColumnValue(Columns.Valor, value)

        End Set

    End Property

    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean

        Get

            If GetColumnValue(Of Double?)(Columns.Valor) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locValor As Double? = GetColumnValue(Of Double?)(Columns.Valor)

            ' Setting True on an empty Valor stores 0, leaving any present amount unchanged;
            ' setting False stores null.
            If Not value Then

                SetColumnValue(Columns.Valor, Nothing)

            ElseIf value = True And locValor Is Nothing Then

                SetColumnValue(Columns.Valor, 0)

            End If

        End Set

    End Property


    <XmlAttribute("EnderecoIP")> _
    Public Property EnderecoIP() As String

        Get

            Return GetColumnValue(Of String)(Columns.EnderecoIP)

        End Get

        Set(ByVal value As String)

            SetColumnValue(Columns.EnderecoIP, value)

        End Set

    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date

        Get

            ' Date is a value type, so a null column is reported as 1900-01-01 instead; a row
            ' really dated 1900-01-01 reads the same, and CreatedOnHasValue separates them.
            Dim locCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)

            If Not locCreatedOn.HasValue Then

                Return New Date(1900, 1, 1)

            End If


            Return locCreatedOn.Value

        End Get

        Set(ByVal value As Date)

            SetColumnValue(Columns.CreatedOn, value)

        End Set

    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean

        Get

            If GetColumnValue(Of Date?)(Columns.CreatedOn) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)

            If Not value Then

                SetColumnValue(Columns.CreatedOn, Nothing)

            ElseIf value = True And locCreatedOn Is Nothing Then

                ' Fills an empty CreatedOn with the same 1900-01-01 placeholder the getter returns
                ' for null, so reading afterwards yields that date while HasValue is now True.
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

            ' Same placeholder rule as CreatedOn: null reads as 1900-01-01.
            Dim locModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)

            If Not locModifiedOn.HasValue Then

                Return New Date(1900, 1, 1)

            End If


            Return locModifiedOn.Value

        End Get

        Set(ByVal value As Date)

            SetColumnValue(Columns.ModifiedOn, value)

        End Set

    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean

        Get

            If GetColumnValue(Of Date?)(Columns.ModifiedOn) Is Nothing Then

                Return False

            End If

            Return True

        End Get

        Set(ByVal value As Boolean)

            Dim locModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)

            If Not value Then

                SetColumnValue(Columns.ModifiedOn, Nothing)

            ElseIf value = True And locModifiedOn Is Nothing Then

                ' Fills an empty ModifiedOn with the 1900-01-01 placeholder; an existing date is
                ' kept.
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

#Region " Shared Finders "

#End Region

#Region " Shared Insert "

    ''' <summary>
    ''' Creates and saves a new row. No key is passed because the column auto-increments. Every
    ''' numeric and date argument is non-nullable and goes through the plain setters, so Insert
    ''' cannot store null in those columns: passing 0 for varFK_Orcamento stores 0, and passing New
    ''' Date(1900, 1, 1) stores that date, not null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varTipo As String, ByVal varFK_OrcamentoValor As Integer, ByVal varFK_Orcamento As Integer, ByVal varFK_ClassificacaoEconomica As Integer, ByVal varBloco As String, ByVal varClassificacaoEconomica As String, ByVal varDescricao As String, ByVal varValor As Double, ByVal varEnderecoIP As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)

        ' The parameterless constructor sets defaults and marks the item new, which is what makes
        ' Save insert.
        Dim item As New E_OrcamentoValoresApagado()

        item.Tipo = varTipo

        item.FK_OrcamentoValor = varFK_OrcamentoValor

        item.FK_Orcamento = varFK_Orcamento

        item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica

        item.Bloco = varBloco

        item.ClassificacaoEconomica = varClassificacaoEconomica

        item.Descricao = varDescricao

        item.Valor = varValor

        item.EnderecoIP = varEnderecoIP

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Save receives a user name: inside a web request it is the request's identity, otherwise
        ' the current thread principal's identity, so code running outside ASP.NET still supplies
        ' a name.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region " Shared Update "

    ''' <summary>
    ''' Overwrites every column of the row with the given key without loading it first, so any
    ''' argument left at a default replaces what was stored. Example: varValor 0 sets Valor to 0
    ''' even if the row held 150.5, and no column can be set back to null through this method.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_OrcamentoValorApagado As Integer, ByVal varTipo As String, ByVal varFK_OrcamentoValor As Integer, ByVal varFK_Orcamento As Integer, ByVal varFK_ClassificacaoEconomica As Integer, ByVal varBloco As String, ByVal varClassificacaoEconomica As String, ByVal varDescricao As String, ByVal varValor As Double, ByVal varEnderecoIP As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String)

        Dim item As New E_OrcamentoValoresApagado()

        ' The key is set on an otherwise fresh instance so the save can target the existing row.
        item.PK_OrcamentoValorApagado = varPK_OrcamentoValorApagado

        item.Tipo = varTipo

        item.FK_OrcamentoValor = varFK_OrcamentoValor

        item.FK_Orcamento = varFK_Orcamento

        item.FK_ClassificacaoEconomica = varFK_ClassificacaoEconomica

        item.Bloco = varBloco

        item.ClassificacaoEconomica = varClassificacaoEconomica

        item.Descricao = varDescricao

        item.Valor = varValor

        item.EnderecoIP = varEnderecoIP

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Without this the fresh instance would still be marked new by its constructor and Save
        ' would insert a second row instead of updating.
        item.IsNew = False

        ' Same user-name selection as in Insert.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Typed column accessors return entries by position, so each index must match the order
    ''' columns are added in GetTableSchema: here 0 is PK_OrcamentoValorApagado. Adding or
    ''' reordering a column there shifts every index below.
    ''' </summary>
    Public Shared ReadOnly Property PK_OrcamentoValorApagadoColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(0)

        End Get

    End Property

    Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(1)

        End Get

    End Property

    Public Shared ReadOnly Property FK_OrcamentoValorColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(2)

        End Get

    End Property

    Public Shared ReadOnly Property FK_OrcamentoColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(3)

        End Get

    End Property

    Public Shared ReadOnly Property FK_ClassificacaoEconomicaColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(4)

        End Get

    End Property

    Public Shared ReadOnly Property BlocoColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(5)

        End Get

    End Property

    Public Shared ReadOnly Property ClassificacaoEconomicaColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(6)

        End Get

    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(7)

        End Get

    End Property

    ''' <summary>
    ''' Index 8 is the ninth column added, Valor, after the key, Tipo, three FK columns, Bloco,
    ''' ClassificacaoEconomica and Descricao.
    ''' </summary>
    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(8)

        End Get

    End Property

    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(9)

        End Get

    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(10)

        End Get

    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(11)

        End Get

    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(12)

        End Get

    End Property

    ''' <summary>
    ''' 13 is the last index, matching the fourteen columns added to the schema.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn

        Get

            Return Schema.Columns(13)

        End Get

    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Column names used as keys by the properties and by LoadByParam; each value must match the
    ''' ColumnName given in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' Dummy variable so that the 
        ''' first column can have
        ''' a comma after it. Has No
        ''' other meaning or use.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_OrcamentoValorApagado As String = "PK_OrcamentoValorApagado"

        Public Shared Tipo As String = "Tipo"

        Public Shared FK_OrcamentoValor As String = "FK_OrcamentoValor"

        Public Shared FK_Orcamento As String = "FK_Orcamento"

        Public Shared FK_ClassificacaoEconomica As String = "FK_ClassificacaoEconomica"

        Public Shared Bloco As String = "Bloco"

        Public Shared ClassificacaoEconomica As String = "ClassificacaoEconomica"

        Public Shared Descricao As String = "Descricao"

        Public Shared Valor As String = "Valor"

        Public Shared EnderecoIP As String = "EnderecoIP"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
