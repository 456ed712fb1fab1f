' Maps one row of the D_Configuracao table onto a SubSonic ActiveRecord object. The row holds SMTP
' settings, reply and sender addresses, an endpoint string, audit stamps and several boolean
' flags. The table layout is built once in GetTableSchema and kept in the shared BaseSchema. Every
' constructor, the Schema property and CreateQuery go through that step before any load, query or
' save. Typed properties get and set values by the names in the Columns structure, with HasValue
' companions for nullable columns. The shared Insert and Update helpers fill a fresh object from
' their arguments and save it under the acting user's name.
Option Explicit On
Imports System
Imports System.Web
Imports System.Xml.Serialization

Imports SubSonic
Namespace DALContab

    ''' <summary>
    ''' ActiveRecord class which wraps the D_Configuracao table.
    ''' </summary>
    <Serializable()> _
    Public Class D_Configuracao
        Inherits ActiveRecord(Of D_Configuracao)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Parameterless constructor for a brand-new row. SetSQLProps runs first so the table
        ''' definition exists before SetDefaults touches column values, and MarkNew makes a later
        ''' Save insert rather than update.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. With
        ''' useDatabaseDefaults True it calls the base ForceDefaults instead; with False no defaults
        ''' are applied at all. The object is marked new in both cases.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Single point through which the parameterless, key and column constructors apply the base
        ''' class defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key value. There is no MarkNew call here, so whether
        ''' the object counts as new or existing is left to LoadByKey. Defaults are set before the
        ''' load runs.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by matching one column against a value. The column name should be taken from the
        ''' Columns structure so it matches a ColumnName declared in GetTableSchema, for example
        ''' Columns.FK_Escola with a school key.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called first by every constructor and by the Schema property. It only delegates to
        ''' GetTableSchema, whose IsSchemaInitialized guard keeps repeated calls from rebuilding the
        ''' table definition.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema lazily on first access. Shared callers such as CreateQuery and the
        ''' positional column accessors therefore work before any instance has been constructed.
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
        ''' Runs the column setup only while IsSchemaInitialized is false. The finished table is
        ''' stored in BaseSchema and registered with the provider so it can be queried by table
        ''' name. The order of the Columns.Add calls fixes the positions read by the typed column
        ''' accessors. Inserting or reordering a column here shifts every index after it.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_Configuracao", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The table is bound to the provider named SubSonicProviderContabilidade, the same
                ' name used to register the schema at the end. Both must change together. The
                ' collection starts empty and is filled in declaration order.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_Configuracao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Identity key. AutoIncrement marks it as generated by the database, which is why
                ' Insert never assigns it. It is the only column declared non-nullable.
                colvarPK_Configuracao.ColumnName = "PK_Configuracao"
                colvarPK_Configuracao.DataType = DbType.Int32
                colvarPK_Configuracao.MaxLength = 0
                colvarPK_Configuracao.AutoIncrement = True
                colvarPK_Configuracao.IsNullable = False
                colvarPK_Configuracao.IsPrimaryKey = True
                colvarPK_Configuracao.IsForeignKey = False
                colvarPK_Configuracao.IsReadOnly = False

                ' Added right after its settings are filled. Its position in this collection, 0
                ' here, is the index PK_ConfiguracaoColumn reads.
                schema.Columns.Add(colvarPK_Configuracao)

                Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Nullable integer at position 1. It is not flagged as a foreign key in this
                ' schema, and a null reads back as 0 through the FK_Escola property.
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False

                schema.Columns.Add(colvarFK_Escola)

                Dim colvarSMTP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Text columns use AnsiString (non-Unicode), with MaxLength giving the declared
                ' character limit, here 100. Integer, boolean and date columns carry MaxLength 0
                ' because a length does not apply to them.
                colvarSMTP.ColumnName = "SMTP"
                colvarSMTP.DataType = DbType.AnsiString
                colvarSMTP.MaxLength = 100
                colvarSMTP.AutoIncrement = False
                colvarSMTP.IsNullable = True
                colvarSMTP.IsPrimaryKey = False
                colvarSMTP.IsForeignKey = False
                colvarSMTP.IsReadOnly = False

                schema.Columns.Add(colvarSMTP)

                Dim colvarLoginSMTP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarLoginSMTP.ColumnName = "LoginSMTP"
                colvarLoginSMTP.DataType = DbType.AnsiString
                colvarLoginSMTP.MaxLength = 100
                colvarLoginSMTP.AutoIncrement = False
                colvarLoginSMTP.IsNullable = True
                colvarLoginSMTP.IsPrimaryKey = False
                colvarLoginSMTP.IsForeignKey = False
                colvarLoginSMTP.IsReadOnly = False

                schema.Columns.Add(colvarLoginSMTP)

                Dim colvarPasswordSMTP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPasswordSMTP.ColumnName = "PasswordSMTP"
                colvarPasswordSMTP.DataType = DbType.AnsiString
                colvarPasswordSMTP.MaxLength = 100
                colvarPasswordSMTP.AutoIncrement = False
                colvarPasswordSMTP.IsNullable = True
                colvarPasswordSMTP.IsPrimaryKey = False
                colvarPasswordSMTP.IsForeignKey = False
                colvarPasswordSMTP.IsReadOnly = False

                schema.Columns.Add(colvarPasswordSMTP)

                Dim colvarPortaSMTP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPortaSMTP.ColumnName = "PortaSMTP"
                ' The port is declared as text of up to 50 characters rather than a number.
                ' Callers get a string back and must convert it themselves, for example "587" to
                ' 587.
                colvarPortaSMTP.DataType = DbType.AnsiString
                colvarPortaSMTP.MaxLength = 50
                colvarPortaSMTP.AutoIncrement = False
                colvarPortaSMTP.IsNullable = True
                colvarPortaSMTP.IsPrimaryKey = False
                colvarPortaSMTP.IsForeignKey = False
                colvarPortaSMTP.IsReadOnly = False

                schema.Columns.Add(colvarPortaSMTP)

                Dim colvarSMTPEnableSSL As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarSMTPEnableSSL.ColumnName = "SMTPEnableSSL"
                ' Boolean flags are nullable in the schema. The matching properties collapse a
                ' null to False.
                colvarSMTPEnableSSL.DataType = DbType.Boolean
                colvarSMTPEnableSSL.MaxLength = 0
                colvarSMTPEnableSSL.AutoIncrement = False
                colvarSMTPEnableSSL.IsNullable = True
                colvarSMTPEnableSSL.IsPrimaryKey = False
                colvarSMTPEnableSSL.IsForeignKey = False
                colvarSMTPEnableSSL.IsReadOnly = False

                schema.Columns.Add(colvarSMTPEnableSSL)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' CreatedOn, CreatedBy, ModifiedOn and ModifiedBy are declared like any other
                ' nullable column, with no special flags. A null date reads back as 1 January 1900
                ' through the typed property.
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

                Dim colvarImprimeDataRelatorios As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarImprimeDataRelatorios.ColumnName = "ImprimeDataRelatorios"
                colvarImprimeDataRelatorios.DataType = DbType.Boolean
                colvarImprimeDataRelatorios.MaxLength = 0
                colvarImprimeDataRelatorios.AutoIncrement = False
                colvarImprimeDataRelatorios.IsNullable = True
                colvarImprimeDataRelatorios.IsPrimaryKey = False
                colvarImprimeDataRelatorios.IsForeignKey = False
                colvarImprimeDataRelatorios.IsReadOnly = False

                schema.Columns.Add(colvarImprimeDataRelatorios)

                Dim colvarEndPointCIBE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Declared with 255 characters, the largest text limit in this table.
                ' EmailRemetente allows 250 and EmailResponderPara 200.
                colvarEndPointCIBE.ColumnName = "EndPointCIBE"
                colvarEndPointCIBE.DataType = DbType.AnsiString
                colvarEndPointCIBE.MaxLength = 255
                colvarEndPointCIBE.AutoIncrement = False
                colvarEndPointCIBE.IsNullable = True
                colvarEndPointCIBE.IsPrimaryKey = False
                colvarEndPointCIBE.IsForeignKey = False
                colvarEndPointCIBE.IsReadOnly = False

                schema.Columns.Add(colvarEndPointCIBE)

                Dim colvarUsaAplicacaoInovarAlunos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarUsaAplicacaoInovarAlunos.ColumnName = "UsaAplicacaoInovarAlunos"
                colvarUsaAplicacaoInovarAlunos.DataType = DbType.Boolean
                colvarUsaAplicacaoInovarAlunos.MaxLength = 0
                colvarUsaAplicacaoInovarAlunos.AutoIncrement = False
                colvarUsaAplicacaoInovarAlunos.IsNullable = True
                colvarUsaAplicacaoInovarAlunos.IsPrimaryKey = False
                colvarUsaAplicacaoInovarAlunos.IsForeignKey = False
                colvarUsaAplicacaoInovarAlunos.IsReadOnly = False

                schema.Columns.Add(colvarUsaAplicacaoInovarAlunos)

                Dim colvarPermiteAcessoMunicipio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPermiteAcessoMunicipio.ColumnName = "PermiteAcessoMunicipio"
                colvarPermiteAcessoMunicipio.DataType = DbType.Boolean
                colvarPermiteAcessoMunicipio.MaxLength = 0
                colvarPermiteAcessoMunicipio.AutoIncrement = False
                colvarPermiteAcessoMunicipio.IsNullable = True
                colvarPermiteAcessoMunicipio.IsPrimaryKey = False
                colvarPermiteAcessoMunicipio.IsForeignKey = False
                colvarPermiteAcessoMunicipio.IsReadOnly = False

                schema.Columns.Add(colvarPermiteAcessoMunicipio)

                Dim colvarEmailResponderPara As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarEmailResponderPara.ColumnName = "EmailResponderPara"
                colvarEmailResponderPara.DataType = DbType.AnsiString
                colvarEmailResponderPara.MaxLength = 200
                colvarEmailResponderPara.AutoIncrement = False
                colvarEmailResponderPara.IsNullable = True
                colvarEmailResponderPara.IsPrimaryKey = False
                colvarEmailResponderPara.IsForeignKey = False
                colvarEmailResponderPara.IsReadOnly = False

                schema.Columns.Add(colvarEmailResponderPara)

                Dim colvarEmailRemetente As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarEmailRemetente.ColumnName = "EmailRemetente"
                colvarEmailRemetente.DataType = DbType.AnsiString
                colvarEmailRemetente.MaxLength = 250
                colvarEmailRemetente.AutoIncrement = False
                colvarEmailRemetente.IsNullable = True
                colvarEmailRemetente.IsPrimaryKey = False
                colvarEmailRemetente.IsForeignKey = False
                colvarEmailRemetente.IsReadOnly = False

                schema.Columns.Add(colvarEmailRemetente)

                ' The Schema property tests BaseSchema for Nothing. Once this assignment is done,
                ' that property stops calling back into this method.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Configuracao", schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Returns a SubSonic Query bound to this table. Going through Schema rather than
        ''' BaseSchema guarantees the table definition exists before the query is built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        <XmlAttribute("PK_Configuracao")> _
        Public Property PK_Configuracao() As Integer
            Get
                ' Read as a plain Integer with no null fallback, matching the only non-nullable
                ' column.
                Return GetColumnValue(Of Integer)(Columns.PK_Configuracao)
            End Get
            Set(ByVal value As Integer)
                ' Writable so Update can aim a save at an existing row. Insert leaves it unset
                ' because the database supplies the value.
                SetColumnValue(Columns.PK_Configuracao, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' The two-argument If() coalesces, so a null column yields 0. A stored 0 and a
                ' missing value therefore look the same here; FK_EscolaHasValue tells them apart.
                Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola), CType(0, Integer))
            End Get
            Set(ByVal value As Integer)
                ' An Integer can never be Nothing, so this setter always writes a concrete value.
                ' Clearing the column back to null is done by setting FK_EscolaHasValue to False.
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                ' True when the column holds any value, including 0, and False only when it is
                ' null.
                Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Setting False writes null. Setting True writes a placeholder only when the
                ' column is currently null. For example, FK_Escola null with HasValue = True
                ' stores 0, while FK_Escola 12 with HasValue = True leaves 12 untouched.
                Dim val As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.FK_Escola, CType(0, Integer))
                End If
            End Set
        End Property

        <XmlAttribute("SMTP")> _
        Public Property SMTP() As String
            Get
                ' String properties have no HasValue companion. The value goes to and from the
                ' column without any fallback.
                Return GetColumnValue(Of String)(Columns.SMTP)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.SMTP, value)
            End Set
        End Property

        <XmlAttribute("LoginSMTP")> _
        Public Property LoginSMTP() As String
            Get
                Return GetColumnValue(Of String)(Columns.LoginSMTP)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.LoginSMTP, value)
            End Set
        End Property

        <XmlAttribute("PasswordSMTP")> _
        Public Property PasswordSMTP() As String
            Get
                Return GetColumnValue(Of String)(Columns.PasswordSMTP)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.PasswordSMTP, value)
            End Set
        End Property

        <XmlAttribute("PortaSMTP")> _
        Public Property PortaSMTP() As String
            Get
                ' Returned exactly as stored. Nothing here parses or range-checks it as a port
                ' number.
                Return GetColumnValue(Of String)(Columns.PortaSMTP)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.PortaSMTP, value)
            End Set
        End Property

        <XmlAttribute("SMTPEnableSSL")> _
        Public Property SMTPEnableSSL() As Boolean
            Get
                ' CType(0, Boolean) is False, so a null flag reads as False. SMTPEnableSSLHasValue
                ' separates null from an explicit False.
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.SMTPEnableSSL), CType(0, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.SMTPEnableSSL, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property SMTPEnableSSLHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.SMTPEnableSSL) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Same pattern as FK_EscolaHasValue. True on a null column stores False, so
                ' SMTPEnableSSL still reads False, but SMTPEnableSSLHasValue now returns True.
                Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.SMTPEnableSSL)
                If Not value Then
                    SetColumnValue(Columns.SMTPEnableSSL, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.SMTPEnableSSL, CType(0, Boolean))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' A null CreatedOn reads as 1 January 1900. Without CreatedOnHasValue, callers
                ' cannot distinguish that fallback from a stored 1900-01-01.
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn), CType(New DateTime(1900, 1, 1), DateTime))
            End Get
            Set(ByVal value As DateTime)
                ' A DateTime is never Nothing, so assigning here always stores a date. Use
                ' CreatedOnHasValue = False to return the column to null.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Turning HasValue on for a null date stores the same 1900-01-01 placeholder the
                ' getter already returns. The visible value stays the same, but the column is no
                ' longer null.
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, CType(New DateTime(1900, 1, 1), DateTime))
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
                ' Same null-to-1900 fallback as CreatedOn, so both audit dates read identically
                ' when never set.
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn), CType(New DateTime(1900, 1, 1), DateTime))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Mirrors CreatedOnHasValue. False clears ModifiedOn to null, and True fills a
                ' null with 1 January 1900.
                Dim val As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, CType(New DateTime(1900, 1, 1), DateTime))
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

        <XmlAttribute("ImprimeDataRelatorios")> _
        Public Property ImprimeDataRelatorios() As Boolean
            Get
                ' ImprimeDataRelatorios, UsaAplicacaoInovarAlunos and PermiteAcessoMunicipio all
                ' read a null as False through the same If() coalescing used for SMTPEnableSSL.
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ImprimeDataRelatorios), CType(0, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.ImprimeDataRelatorios, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ImprimeDataRelatoriosHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ImprimeDataRelatorios) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' False clears the flag to null; True on a null stores False, leaving an existing
                ' True or False as it is.
                Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.ImprimeDataRelatorios)
                If Not value Then
                    SetColumnValue(Columns.ImprimeDataRelatorios, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.ImprimeDataRelatorios, CType(0, Boolean))
                End If
            End Set
        End Property

        <XmlAttribute("EndPointCIBE")> _
        Public Property EndPointCIBE() As String
            Get
                ' Declared in the schema with a 255-character limit; the property itself does not
                ' trim or check length.
                Return GetColumnValue(Of String)(Columns.EndPointCIBE)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.EndPointCIBE, value)
            End Set
        End Property

        <XmlAttribute("UsaAplicacaoInovarAlunos")> _
        Public Property UsaAplicacaoInovarAlunos() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.UsaAplicacaoInovarAlunos), CType(0, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.UsaAplicacaoInovarAlunos, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property UsaAplicacaoInovarAlunosHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.UsaAplicacaoInovarAlunos) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' Reading val before the branch lets the ElseIf fill only a null column. An
                ' existing True survives HasValue = True.
                Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.UsaAplicacaoInovarAlunos)
                If Not value Then
                    SetColumnValue(Columns.UsaAplicacaoInovarAlunos, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.UsaAplicacaoInovarAlunos, CType(0, Boolean))
                End If
            End Set
        End Property

        <XmlAttribute("PermiteAcessoMunicipio")> _
        Public Property PermiteAcessoMunicipio() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.PermiteAcessoMunicipio), CType(0, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.PermiteAcessoMunicipio, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property PermiteAcessoMunicipioHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of System.Nullable(Of Boolean))(Columns.PermiteAcessoMunicipio) IsNot Nothing, True, False)
            End Get
            Set(ByVal value As Boolean)
                ' The ElseIf joins its tests with VB's non-short-circuit And. Both operands are
                ' already-computed Booleans, so evaluating both sides has no side effect.
                Dim val As System.Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.PermiteAcessoMunicipio)
                If Not value Then
                    SetColumnValue(Columns.PermiteAcessoMunicipio, Nothing)
                ElseIf value And val Is Nothing Then
                    SetColumnValue(Columns.PermiteAcessoMunicipio, CType(0, Boolean))
                End If
            End Set
        End Property

        <XmlAttribute("EmailResponderPara")> _
        Public Property EmailResponderPara() As String
            Get
                ' Free text with a declared limit of 200 characters. Nothing here checks that it
                ' is a valid address.
                Return GetColumnValue(Of String)(Columns.EmailResponderPara)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.EmailResponderPara, value)
            End Set
        End Property

        <XmlAttribute("EmailRemetente")> _
        Public Property EmailRemetente() As String
            Get
                ' Free text with a declared limit of 250 characters, read and written without a
                ' fallback.
                Return GetColumnValue(Of String)(Columns.EmailRemetente)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.EmailRemetente, value)
            End Set
        End Property

#End Region

#Region "Insert and Update"

        ''' <summary>
        ''' Builds a new object through the parameterless constructor, so it is marked new. It
        ''' copies every argument except the key, which the database generates, and then saves. The
        ''' integer, boolean and date arguments are value types, so those nullable columns always
        ''' receive a concrete value. For example, varSMTPEnableSSL False stores False, never null.
        ''' String arguments may be Nothing.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varSMTP As String, ByVal varLoginSMTP As String, ByVal varPasswordSMTP As String, ByVal varPortaSMTP As String, ByVal varSMTPEnableSSL As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varImprimeDataRelatorios As Boolean, ByVal varEndPointCIBE As String, ByVal varUsaAplicacaoInovarAlunos As Boolean, ByVal varPermiteAcessoMunicipio As Boolean, ByVal varEmailResponderPara As String, ByVal varEmailRemetente As String)
            Dim item As New D_Configuracao()

            item.FK_Escola = varFK_Escola

            item.SMTP = varSMTP

            item.LoginSMTP = varLoginSMTP

            item.PasswordSMTP = varPasswordSMTP

            item.PortaSMTP = varPortaSMTP

            item.SMTPEnableSSL = varSMTPEnableSSL

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.ImprimeDataRelatorios = varImprimeDataRelatorios

            item.EndPointCIBE = varEndPointCIBE

            item.UsaAplicacaoInovarAlunos = varUsaAplicacaoInovarAlunos

            item.PermiteAcessoMunicipio = varPermiteAcessoMunicipio

            item.EmailResponderPara = varEmailResponderPara

            item.EmailRemetente = varEmailRemetente

            ' Save receives the acting user's name. That is the current web request's user when an
            ' HttpContext exists, and otherwise the identity on the current thread's principal.
            ' The same helper therefore serves both web and non-web callers.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Does not load the existing row. It builds a fresh object, sets the key and every column
        ''' from the arguments, and marks it as not new so Save updates the row with that
        ''' PK_Configuracao. Columns the caller wants to keep, such as CreatedOn and CreatedBy, must
        ''' be passed with their current values or they are overwritten.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Configuracao As Integer, ByVal varFK_Escola As Integer, ByVal varSMTP As String, ByVal varLoginSMTP As String, ByVal varPasswordSMTP As String, ByVal varPortaSMTP As String, ByVal varSMTPEnableSSL As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varImprimeDataRelatorios As Boolean, ByVal varEndPointCIBE As String, ByVal varUsaAplicacaoInovarAlunos As Boolean, ByVal varPermiteAcessoMunicipio As Boolean, ByVal varEmailResponderPara As String, ByVal varEmailRemetente As String)
            Dim item As New D_Configuracao()

            item.PK_Configuracao = varPK_Configuracao

            item.FK_Escola = varFK_Escola

            item.SMTP = varSMTP

            item.LoginSMTP = varLoginSMTP

            item.PasswordSMTP = varPasswordSMTP

            item.PortaSMTP = varPortaSMTP

            item.SMTPEnableSSL = varSMTPEnableSSL

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.ImprimeDataRelatorios = varImprimeDataRelatorios

            item.EndPointCIBE = varEndPointCIBE

            item.UsaAplicacaoInovarAlunos = varUsaAplicacaoInovarAlunos

            item.PermiteAcessoMunicipio = varPermiteAcessoMunicipio

            item.EmailResponderPara = varEmailResponderPara

            item.EmailRemetente = varEmailRemetente

            ' The parameterless constructor called MarkNew. Clearing IsNew here is what turns Save
            ' into an update keyed on varPK_Configuracao instead of an insert of a new row.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region


#Region "Typed Columns"
        Public Shared ReadOnly Property PK_ConfiguracaoColumn() As TableSchema.TableColumn
            Get
                ' Positional lookup into the schema built by GetTableSchema. Index 0 is the first
                ' column added, and the indices 0 to 16 below must stay in step with that add
                ' order.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property SMTPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property LoginSMTPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property PasswordSMTPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property PortaSMTPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property SMTPEnableSSLColumn() As TableSchema.TableColumn
            Get
                ' Index 6 holds because SMTPEnableSSL is the seventh column added, after the key,
                ' FK_Escola and the four text SMTP columns.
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

        Public Shared ReadOnly Property ImprimeDataRelatoriosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property EndPointCIBEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property UsaAplicacaoInovarAlunosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property PermiteAcessoMunicipioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property EmailResponderParaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property EmailRemetenteColumn() As TableSchema.TableColumn
            Get
                ' Index 16 is the last of the 17 columns. A column appended at the end of
                ' GetTableSchema would take index 17 and leave these indices unchanged.
                Return Schema.Columns(16)
            End Get
        End Property

#End Region
        ''' <summary>
        ''' Holds the column names used as keys by every property getter and setter, and usable with
        ''' the column-value constructor. Each string must equal a ColumnName given in
        ''' GetTableSchema, or the property will not address the intended column.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' VB requires a Structure to declare at least one instance member. x meets that rule,
            ''' and it holds no data that the column names depend on, since they are all Shared.
            ''' </summary>
            Dim x As Integer

            Public Shared PK_Configuracao As String = "PK_Configuracao"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared SMTP As String = "SMTP"
            Public Shared LoginSMTP As String = "LoginSMTP"
            Public Shared PasswordSMTP As String = "PasswordSMTP"
            Public Shared PortaSMTP As String = "PortaSMTP"
            Public Shared SMTPEnableSSL As String = "SMTPEnableSSL"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared ImprimeDataRelatorios As String = "ImprimeDataRelatorios"
            Public Shared EndPointCIBE As String = "EndPointCIBE"
            Public Shared UsaAplicacaoInovarAlunos As String = "UsaAplicacaoInovarAlunos"
            Public Shared PermiteAcessoMunicipio As String = "PermiteAcessoMunicipio"
            Public Shared EmailResponderPara As String = "EmailResponderPara"
            Public Shared EmailRemetente As String = "EmailRemetente"
        End Structure
    End Class

End Namespace
