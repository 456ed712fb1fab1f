' Maps one row of the D_ExpIGEEFE_PropOrcLOG table, reached through the
' SubSonicProviderContabilidade provider, to a SubSonic ActiveRecord object. The row holds the
' generated file, its error report, the outcome of sending it, and create, modify and delete audit
' columns. GetTableSchema builds the column schema once, keeps it in BaseSchema and registers it
' with the provider; every constructor, the Schema property and CreateQuery reach it through
' SetSQLProps, so the schema exists before any column is read or written. Typed properties get and
' set values by the names in the Columns structure, and the indexed column accessors depend on the
' order in which GetTableSchema adds the columns. Insert and Update copy a full set of values into
' a new instance and save it under the current web user or thread principal name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports System.Web

Namespace DALContab
    ''' <summary>
    ''' Tabela 'D_ExpIGEEFE_PropOrcLOG' contém informação referente à exportação.
    ''' Armazena informação do ficheiro gerado e erros detetados.
    ''' </summary>
    <Serializable()> _
    Public Class D_ExpIGEEFE_PropOrcLOG
        Inherits ActiveRecord(Of D_ExpIGEEFE_PropOrcLOG)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds an empty record that has not been saved. The schema is set up first because
        ''' SetDefaults works from its columns. MarkNew flags the instance so that a later Save adds
        ''' a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True,
        ''' ForceDefaults runs instead. With False, no defaults are applied at all, so the columns
        ''' start with whatever the base class leaves in them. The record is still marked new either
        ''' way.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper over the base class SetDefaults. The parameterless, key and column-value
        ''' constructors all go through it, and each calls it after SetSQLProps.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by the primary key PK_ExpIGEEFE_PropOrcLOG through LoadByKey.
        ''' Defaults are set first, so they fill the instance only where the load supplies nothing.
        ''' MarkNew is not called here, so the record is treated according to what the load finds.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any single column. The name should come from the Columns structure, because it
        ''' must match a ColumnName declared in GetTableSchema exactly.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared entry point to schema creation, used by every constructor and by Schema.
        ''' GetTableSchema checks IsSchemaInitialized, so repeated calls only repeat that check and
        ''' do not rebuild or re-register the table.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema Accessor"
#Region "[ TABLE_SCHEMA ]: Table Schema"

        ''' <summary>
        ''' Lazily builds the schema on first access. Shared callers such as CreateQuery and the
        ''' indexed column accessors therefore work even if no instance has been constructed yet.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
#End Region
#Region "[ DB_SCHEME_VIEW ]: Vista SubSonic baseada na tabela 'D_ExpIGEEFE_PropOrcLOG'"
        Private Shared Sub GetTableSchema()
            ' The whole build, including registration with the provider, runs only while
            ' IsSchemaInitialized is false. Once BaseSchema is set, later calls return at once.
            If Not IsSchemaInitialized Then
                ' The provider name here and the one used for AddSchema at the end of this method
                ' must be the same string. Otherwise the table would be described for one provider
                ' and registered with another.
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ExpIGEEFE_PropOrcLOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                ' Queries built from this schema address the table inside the dbo schema.
                schemaTable.SchemaName = "dbo"
                '---------------------------------------------------------------------------------------
                Dim colvarPK_ExpIGEEFE_PropOrcLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarPK_ExpIGEEFE_PropOrcLOG
                    .ColumnName = "PK_ExpIGEEFE_PropOrcLOG"
                    .DataType = DbType.Int32
                    .MaxLength = 0
                    ' Identity column. AutoIncrement True marks the value as assigned by the
                    ' database on insert, and PK_ExpIGEEFE_PropOrcLOG is the key that LoadByKey
                    ' and Update rely on.
                    .AutoIncrement = True
                    .IsNullable = False
                    .IsPrimaryKey = True
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarPK_ExpIGEEFE_PropOrcLOG)
                '---------------------------------------------------------------------------------------
                Dim colvarFk_ExpIGEEFE_PropOrc As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarFk_ExpIGEEFE_PropOrc
                    .ColumnName = "Fk_ExpIGEEFE_PropOrc"
                    .DataType = DbType.Int32
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    ' IsForeignKey is False even though the column holds a reference by its name.
                    ' No relation is declared, which matches the empty nested parent and children
                    ' regions below.
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarFk_ExpIGEEFE_PropOrc)
                '---------------------------------------------------------------------------------------
                Dim colvarVersaoSoftware As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarVersaoSoftware
                    .ColumnName = "VersaoSoftware"
                    ' AnsiString maps to a non-Unicode text column. The MaxLength of 50 is the
                    ' width the schema declares for VersaoSoftware, and NomeFicheiro and
                    ' EnderecoIP use the same width.
                    .DataType = DbType.AnsiString
                    .MaxLength = 50
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarVersaoSoftware)
                '---------------------------------------------------------------------------------------
                Dim colvarRelatorioErros As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarRelatorioErros
                    .ColumnName = "RelatorioErros"
                    ' Byte column holding the error report as raw bytes. The Ficheiro column below
                    ' uses the same layout for the file content.
                    .DataType = DbType.Binary
                    ' MaxLength of Integer.MaxValue, the largest Integer, declares no practical
                    ' size limit for the byte content. RelatorioEnvioFicheiro uses the same value
                    ' for long text.
                    .MaxLength = Integer.MaxValue
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarRelatorioErros)
                '---------------------------------------------------------------------------------------
                Dim colvarFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarFicheiro
                    .ColumnName = "Ficheiro"
                    .DataType = DbType.Binary
                    .MaxLength = Integer.MaxValue
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarFicheiro)
                '---------------------------------------------------------------------------------------
                Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarNomeFicheiro
                    .ColumnName = "NomeFicheiro"
                    .DataType = DbType.AnsiString
                    .MaxLength = 50
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarNomeFicheiro)
                '---------------------------------------------------------------------------------------
                Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarEnderecoIP
                    .ColumnName = "EnderecoIP"
                    .DataType = DbType.AnsiString
                    .MaxLength = 50
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarEnderecoIP)
                '---------------------------------------------------------------------------------------
                Dim colvarUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarUtilizador
                    .ColumnName = "Utilizador"
                    .DataType = DbType.AnsiString
                    ' Utilizador allows 255 characters. The CreatedBy, ModifiedBy and DeletedBy
                    ' columns further down allow 250.
                    .MaxLength = 255
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarUtilizador)
                '---------------------------------------------------------------------------------------
                Dim colvarEnviouFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarEnviouFicheiro
                    .ColumnName = "EnviouFicheiro"
                    ' Both send flags are nullable booleans. The database can therefore hold "not
                    ' set" apart from False, and the HasValue properties expose that third state.
                    .DataType = DbType.Boolean
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarEnviouFicheiro)
                '---------------------------------------------------------------------------------------
                Dim colvarEnvioComSucesso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarEnvioComSucesso
                    .ColumnName = "EnvioComSucesso"
                    .DataType = DbType.Boolean
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarEnvioComSucesso)
                '---------------------------------------------------------------------------------------
                Dim colvarRelatorioEnvioFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarRelatorioEnvioFicheiro
                    .ColumnName = "RelatorioEnvioFicheiro"
                    .DataType = DbType.AnsiString
                    .MaxLength = Integer.MaxValue
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarRelatorioEnvioFicheiro)
                '---------------------------------------------------------------------------------------
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarCreatedOn
                    .ColumnName = "CreatedOn"
                    ' Every column except the primary key is nullable. This includes all three
                    ' audit dates, which the typed getters later turn into a fixed fallback date
                    ' when null.
                    .DataType = DbType.DateTime
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarCreatedOn)
                '---------------------------------------------------------------------------------------
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarCreatedBy
                    .ColumnName = "CreatedBy"
                    .DataType = DbType.AnsiString
                    .MaxLength = 250
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarCreatedBy)
                '---------------------------------------------------------------------------------------
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarModifiedOn
                    .ColumnName = "ModifiedOn"
                    .DataType = DbType.DateTime
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarModifiedOn)
                '---------------------------------------------------------------------------------------
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarModifiedBy
                    .ColumnName = "ModifiedBy"
                    .DataType = DbType.AnsiString
                    .MaxLength = 250
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarModifiedBy)
                '---------------------------------------------------------------------------------------
                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarDeletedOn
                    .ColumnName = "DeletedOn"
                    .DataType = DbType.DateTime
                    .MaxLength = 0
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                schemaTable.Columns.Add(colvarDeletedOn)
                '---------------------------------------------------------------------------------------
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                With colvarDeletedBy
                    .ColumnName = "DeletedBy"
                    .DataType = DbType.AnsiString
                    .MaxLength = 250
                    .AutoIncrement = False
                    .IsNullable = True
                    .IsPrimaryKey = False
                    .IsForeignKey = False
                    .IsReadOnly = False
                End With
                ' DeletedBy is the seventeenth and last column added. The order of these Add calls
                ' fixes the indexes 0 to 16 used by the typed column accessors.
                schemaTable.Columns.Add(colvarDeletedBy)
                '---------------------------------------------------------------------------------------
                BaseSchema = schemaTable
                ' Adiciona o "schema" à coleção de schemas
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExpIGEEFE_PropOrcLOG", schemaTable)
            End If
        End Sub
#End Region
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Returns a new SubSonic Query bound to this table. Reading Schema first builds and
        ''' registers the schema if that has not happened yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Properties"

        ''' <summary>
        ''' XmlAttribute makes each mapped property serialize as an attribute of the element for
        ''' this record. The HasValue companions are marked XmlIgnore and are left out.
        ''' </summary>
        <XmlAttribute("PK_ExpIGEEFE_PropOrcLOG")> _
        Public Property PK_ExpIGEEFE_PropOrcLOG() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ExpIGEEFE_PropOrcLOG)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_ExpIGEEFE_PropOrcLOG, value)
            End Set
        End Property

        <XmlAttribute("Fk_ExpIGEEFE_PropOrc")> _
        Public Property Fk_ExpIGEEFE_PropOrc() As Integer
            Get
                ' The column is read as Integer? so a database null does not fail the conversion.
                ' Returning Nothing from an Integer property yields 0, so a null foreign key and a
                ' stored 0 read the same. Use Fk_ExpIGEEFE_PropOrcHasValue to tell them apart.
                Dim varFk_ExpIGEEFE_PropOrc As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_PropOrc)
                If Not varFk_ExpIGEEFE_PropOrc.HasValue Then
                    Return Nothing
                Else
                    Return varFk_ExpIGEEFE_PropOrc.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' The setter takes a plain Integer, so it always stores a number. The only way to
                ' put null back into the column is to set Fk_ExpIGEEFE_PropOrcHasValue to False.
                SetColumnValue(Columns.Fk_ExpIGEEFE_PropOrc, value)
            End Set
        End Property

        ''' <summary>
        ''' Companion flag for the nullable column. Reading it reports whether the column currently
        ''' holds a value, and writing it is the only way through this class to store null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property Fk_ExpIGEEFE_PropOrcHasValue() As Boolean
            Get
                Dim varFk_ExpIGEEFE_PropOrc As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_PropOrc)
                If varFk_ExpIGEEFE_PropOrc.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varFk_ExpIGEEFE_PropOrc As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_ExpIGEEFE_PropOrc)
                ' Setting False always writes Nothing, which clears the column to null whatever it
                ' held before.
                If value = False Then
                    SetColumnValue(Columns.Fk_ExpIGEEFE_PropOrc, Nothing)
                Else
                    ' Setting True only fills a null column, and then with 0. An existing value is
                    ' kept. For example, if the column holds 12 it stays 12, while a null column
                    ' becomes 0.
                    If value And Not varFk_ExpIGEEFE_PropOrc.HasValue Then
                        SetColumnValue(Columns.Fk_ExpIGEEFE_PropOrc, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("VersaoSoftware")> _
        Public Property VersaoSoftware() As String
            Get
                Return GetColumnValue(Of String)(Columns.VersaoSoftware)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.VersaoSoftware, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer writes a Byte array attribute as base64 text. This holds for
        ''' RelatorioErros and for Ficheiro below.
        ''' </summary>
        <XmlAttribute("RelatorioErros")> _
        Public Property RelatorioErros() As Byte()
            Get
                Return GetColumnValue(Of Byte())(Columns.RelatorioErros)
            End Get
            Set(ByVal value As Byte())
                SetColumnValue(Columns.RelatorioErros, value)
            End Set
        End Property

        <XmlAttribute("Ficheiro")> _
        Public Property Ficheiro() As Byte()
            Get
                Return GetColumnValue(Of Byte())(Columns.Ficheiro)
            End Get
            Set(ByVal value As Byte())
                SetColumnValue(Columns.Ficheiro, value)
            End Set
        End Property

        <XmlAttribute("NomeFicheiro")> _
        Public Property NomeFicheiro() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeFicheiro)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeFicheiro, value)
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

        <XmlAttribute("Utilizador")> _
        Public Property Utilizador() As String
            Get
                Return GetColumnValue(Of String)(Columns.Utilizador)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Utilizador, value)
            End Set
        End Property

        <XmlAttribute("EnviouFicheiro")> _
        Public Property EnviouFicheiro() As Boolean
            Get
                ' A null column becomes Nothing, which for a Boolean property reads as False. An
                ' unset flag therefore looks the same as an explicit False unless
                ' EnviouFicheiroHasValue is checked.
                Dim varEnviouFicheiro As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro)
                If Not varEnviouFicheiro.HasValue Then
                    Return Nothing
                Else
                    Return varEnviouFicheiro.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Always stores True or False. Clearing the flag back to null has to go through
                ' EnviouFicheiroHasValue.
                SetColumnValue(Columns.EnviouFicheiro, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property EnviouFicheiroHasValue() As Boolean
            Get
                Dim varEnviouFicheiro As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro)
                If varEnviouFicheiro.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varEnviouFicheiro As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnviouFicheiro)
                If value = False Then
                    SetColumnValue(Columns.EnviouFicheiro, Nothing)
                Else
                    ' When switched to True on a null column, the flag is filled with False, not
                    ' True. An existing True or False is left as it is.
                    If value And Not varEnviouFicheiro.HasValue Then
                        SetColumnValue(Columns.EnviouFicheiro, False)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("EnvioComSucesso")> _
        Public Property EnvioComSucesso() As Boolean
            Get
                ' Same null rule as EnviouFicheiro: a missing value reads as False.
                Dim varEnvioComSucesso As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso)
                If Not varEnvioComSucesso.HasValue Then
                    Return Nothing
                Else
                    Return varEnvioComSucesso.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.EnvioComSucesso, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property EnvioComSucessoHasValue() As Boolean
            Get
                Dim varEnvioComSucesso As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso)
                If varEnvioComSucesso.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varEnvioComSucesso As Boolean? = GetColumnValue(Of Boolean?)(Columns.EnvioComSucesso)
                If value = False Then
                    SetColumnValue(Columns.EnvioComSucesso, Nothing)
                Else
                    ' As with EnviouFicheiroHasValue, turning the flag on over null stores False,
                    ' and turning it off clears the column to null.
                    If value And Not varEnvioComSucesso.HasValue Then
                        SetColumnValue(Columns.EnvioComSucesso, False)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("RelatorioEnvioFicheiro")> _
        Public Property RelatorioEnvioFicheiro() As String
            Get
                Return GetColumnValue(Of String)(Columns.RelatorioEnvioFicheiro)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.RelatorioEnvioFicheiro, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                ' A null CreatedOn reads as 1 January 1900, not as Date.MinValue. A stored
                ' 1900-01-01 and a null therefore look identical here, and CreatedOnHasValue is
                ' the way to tell them apart.
                Dim varCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
                If Not varCreatedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varCreatedOn.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim varCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
                If varCreatedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varCreatedOn As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    ' On a null column the fallback date 1900-01-01 is written, the same value the
                    ' getter reports for null. After CreatedOnHasValue = True the getter returns
                    ' the same date as before, but the column is no longer null.
                    If value And Not varCreatedOn.HasValue Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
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
                ' Same fallback as CreatedOn: a null ModifiedOn reads as 1900-01-01.
                Dim varModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
                If Not varModifiedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varModifiedOn.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim varModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
                If varModifiedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varModifiedOn As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not varModifiedOn.HasValue Then
                        ' Fills a null ModifiedOn with 1900-01-01 and leaves any real date in
                        ' place. Setting False clears the column to null.
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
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

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                ' A null DeletedOn also reads as 1900-01-01. A caller testing whether the row is
                ' marked deleted should check DeletedOnHasValue rather than compare dates.
                Dim varDeletedOn As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
                If Not varDeletedOn.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varDeletedOn.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Dim varDeletedOn As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
                If varDeletedOn.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim varDeletedOn As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And Not varDeletedOn.HasValue Then
                        ' Turning DeletedOnHasValue on over null writes 1900-01-01, so the row
                        ' then has a non-null DeletedOn even though no real deletion date was
                        ' given.
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region
#Region "Nested Children Collection Properties"

#End Region

#Region "Nested Parent Properties"

#End Region
#Region "Mapeamento de Conveniencia (Convenience Methods)"

        ''' <summary>
        ''' Adding a new row to the 'D_ExpIGEEFE_PropOrcLOG' table.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFk_ExpIGEEFE_PropOrc As Integer, ByVal varVersaoSoftware As String, ByVal varRelatorioErros As Byte(), ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varUtilizador As String, ByVal varEnviouFicheiro As Boolean, ByVal varEnvioComSucesso As Boolean, ByVal varRelatorioEnvioFicheiro As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' Uses the parameterless constructor, so defaults are applied and the record is marked
            ' new before the values are copied in. The Integer, Boolean and Date parameters cannot
            ' be null, so after Insert the foreign key, both flags and all three audit dates
            ' always hold values. To leave them null, build an instance and use the HasValue
            ' properties instead.
            Dim item As New D_ExpIGEEFE_PropOrcLOG()

            item.Fk_ExpIGEEFE_PropOrc = varFk_ExpIGEEFE_PropOrc

            item.VersaoSoftware = varVersaoSoftware

            item.RelatorioErros = varRelatorioErros

            item.Ficheiro = varFicheiro

            item.NomeFicheiro = varNomeFicheiro

            item.EnderecoIP = varEnderecoIP

            item.Utilizador = varUtilizador

            item.EnviouFicheiro = varEnviouFicheiro

            item.EnvioComSucesso = varEnvioComSucesso

            item.RelatorioEnvioFicheiro = varRelatorioEnvioFicheiro

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' DeletedOn is written like every other column. An insert that passes a real date here
            ' stores a row that already carries a deletion date.
            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Save receives the web request user's name when a request context exists. Otherwise
            ' it receives the name of the principal on the current thread, for example in a batch
            ' process outside a web request.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updating a record in the 'D_ExpIGEEFE_PropOrcLOG' table.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_ExpIGEEFE_PropOrcLOG As Integer, ByVal varFk_ExpIGEEFE_PropOrc As Integer, ByVal varVersaoSoftware As String, ByVal varRelatorioErros As Byte(), ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varUtilizador As String, ByVal varEnviouFicheiro As Boolean, ByVal varEnvioComSucesso As Boolean, ByVal varRelatorioEnvioFicheiro As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' Builds a new instance instead of loading the stored row, so every column is
            ' overwritten with the arguments. Passing only the fields meant to change would blank
            ' or reset the others.
            Dim item As New D_ExpIGEEFE_PropOrcLOG()

            ' The primary key is what identifies the existing row once the record is no longer
            ' flagged as new.
            item.PK_ExpIGEEFE_PropOrcLOG = varPK_ExpIGEEFE_PropOrcLOG

            item.Fk_ExpIGEEFE_PropOrc = varFk_ExpIGEEFE_PropOrc

            item.VersaoSoftware = varVersaoSoftware

            item.RelatorioErros = varRelatorioErros

            item.Ficheiro = varFicheiro

            item.NomeFicheiro = varNomeFicheiro

            item.EnderecoIP = varEnderecoIP

            item.Utilizador = varUtilizador

            item.EnviouFicheiro = varEnviouFicheiro

            item.EnvioComSucesso = varEnvioComSucesso

            item.RelatorioEnvioFicheiro = varRelatorioEnvioFicheiro

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor called MarkNew. Resetting IsNew here makes Save treat the object as
            ' an existing row keyed by PK_ExpIGEEFE_PropOrcLOG rather than add a new one.
            item.IsNew = False

            ' Same user name choice as in Insert, so updates record the same identity source as
            ' inserts.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"
        ''' <summary>
        ''' Each accessor returns a column by position. The index must match the order of the Add
        ''' calls in GetTableSchema, and reordering those calls would silently make these accessors
        ''' return the wrong columns.
        ''' </summary>
        Public Shared ReadOnly Property PK_ExpIGEEFE_PropOrcLOGColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property Fk_ExpIGEEFE_PropOrcColumn() As TableSchema.TableColumn
            Get
                ' Index 1 is the foreign key column, the second one added after the primary key.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property VersaoSoftwareColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property RelatorioErrosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property FicheiroColumn() As TableSchema.TableColumn
            Get
                ' Index 4 is the file content. Index 3 just above is the error report, and both
                ' are byte columns.
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property UtilizadorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property EnviouFicheiroColumn() As TableSchema.TableColumn
            Get
                ' Indexes 8 and 9 are the two nullable boolean send flags, in the same order as
                ' the properties.
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property EnvioComSucessoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property RelatorioEnvioFicheiroColumn() As TableSchema.TableColumn
            Get
                ' Index 10 is the long-text send report, the last column before the audit group.
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' The audit group runs from index 11 to 16 as pairs of date and user name:
                ' created, then modified, then deleted.
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 16 is the last of the seventeen columns. Columns(17) does not exist in
                ' this schema.
                Return Schema.Columns(16)
            End Get
        End Property

#End Region
#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings, so the property accessors and LoadByParam
        ''' callers use one spelling. Each string must equal the ColumnName set in GetTableSchema,
        ''' because values are looked up by that name.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member, and shared
            ''' fields do not count, so this field lets the structure compile.
            ''' </summary>
            Dim x As Integer
            ''' <summary>
            ''' These fields are shared and writable rather than constants. Assigning one of them at
            ''' run time would redirect every property that uses it to another column name.
            ''' </summary>
            Public Shared PK_ExpIGEEFE_PropOrcLOG As String = "PK_ExpIGEEFE_PropOrcLOG"
            Public Shared Fk_ExpIGEEFE_PropOrc As String = "Fk_ExpIGEEFE_PropOrc"
            Public Shared VersaoSoftware As String = "VersaoSoftware"
            Public Shared RelatorioErros As String = "RelatorioErros"
            Public Shared Ficheiro As String = "Ficheiro"
            Public Shared NomeFicheiro As String = "NomeFicheiro"
            Public Shared EnderecoIP As String = "EnderecoIP"
            Public Shared Utilizador As String = "Utilizador"
            Public Shared EnviouFicheiro As String = "EnviouFicheiro"
            Public Shared EnvioComSucesso As String = "EnvioComSucesso"
            Public Shared RelatorioEnvioFicheiro As String = "RelatorioEnvioFicheiro"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure
#End Region
    End Class
End Namespace
