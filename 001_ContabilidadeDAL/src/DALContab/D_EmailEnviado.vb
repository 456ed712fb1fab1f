' Maps one row of the D_EmailEnviado table, a log of sent emails with sender, recipient, subject,
' body, outcome, error text and audit columns, onto a SubSonic ActiveRecord object. The table
' schema is built once into the shared BaseSchema by GetTableSchema and registered with the
' "SubSonicProviderContabilidade" provider. Every constructor, the Schema property, CreateQuery
' and the typed column accessors reach that schema through SetSQLProps or Schema, so it exists
' before any column is read or written. Instance properties read and write values by the names
' held in the Columns structure. Nullable columns pair a property that returns a fallback for null
' with a HasValue property that tells null apart from a real value. The shared Insert and Update
' helpers fill a fresh instance and save it under the current web user's or thread principal's
' name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' One instance holds one row of dbo.D_EmailEnviado; GetColumnValue, SetColumnValue, Save,
''' LoadByKey, LoadByParam, MarkNew and IsNew come from the generic ActiveRecord base, typed to this
''' class.
''' </summary>
<Serializable()> _
Public Class D_EmailEnviado
    Inherits ActiveRecord(Of D_EmailEnviado)

#Region "Constructors"

    ''' <summary>
    ''' Order matters: the schema must exist before SetDefaults can fill columns, and MarkNew comes
    ''' last so that a later Save inserts a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the other constructors, this one never calls SetDefaults; with True it takes defaults
    ''' through ForceDefaults, and with False the columns start with no defaults at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then ForceDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Thin wrapper over the base SetDefaults, shared by the parameterless, key and column/value
    ''' constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Defaults are applied first, then LoadByKey overwrites the values with the row whose primary
    ''' key PK_EmailEnviado equals keyID; MarkNew is not called, so the object is treated as an
    ''' existing row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any single column, e.g. New D_EmailEnviado(D_EmailEnviado.Columns.EmailPara,
    ''' someAddress); pass names from the Columns structure so they match the schema's ColumnName
    ''' strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Called by every constructor before any column access; it only delegates to GetTableSchema,
    ''' which does nothing once the schema is initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Shared across all instances; the first read builds the schema if no constructor has yet done
    ''' so, so the typed column accessors and CreateQuery can be used without creating an object.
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
    ''' Builds the column list only while IsSchemaInitialized is False. The order of the Add calls
    ''' fixes each column's index, from PK_EmailEnviado at 0 to DeletedBy at 21, and the typed
    ''' column properties rely on those indices.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_EmailEnviado", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection has to exist before any column is added to it below.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Table name and schema name together identify dbo.D_EmailEnviado for the provider.
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKEmailEnviado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKEmailEnviado.ColumnName = "PK_EmailEnviado"
            colvarPKEmailEnviado.DataType = DbType.Int32
            colvarPKEmailEnviado.MaxLength = 0
            ' AutoIncrement marks the key as assigned by the database on insert, which is why
            ' Insert never sets PK_EmailEnviado.
            colvarPKEmailEnviado.AutoIncrement = True
            ' The key is the only column declared non-nullable; every other column here accepts
            ' null.
            colvarPKEmailEnviado.IsNullable = False
            colvarPKEmailEnviado.IsPrimaryKey = True
            colvarPKEmailEnviado.IsForeignKey = False
            colvarPKEmailEnviado.IsReadOnly = False

            schema.Columns.Add(colvarPKEmailEnviado)

            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            ' Flagged as not a foreign key, so the schema records no relation for FK_Escola and
            ' the ForeignKey Properties region holds no accessor for it; the same holds for the
            ' other FK_ columns.
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False

            schema.Columns.Add(colvarFKEscola)

            Dim colvarFKFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKFornecedor.ColumnName = "FK_Fornecedor"
            colvarFKFornecedor.DataType = DbType.Int32
            colvarFKFornecedor.MaxLength = 0
            colvarFKFornecedor.AutoIncrement = False
            colvarFKFornecedor.IsNullable = True
            colvarFKFornecedor.IsPrimaryKey = False
            colvarFKFornecedor.IsForeignKey = False
            colvarFKFornecedor.IsReadOnly = False

            schema.Columns.Add(colvarFKFornecedor)

            Dim colvarFKFornecedorAse As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKFornecedorAse.ColumnName = "FK_FornecedorAse"
            colvarFKFornecedorAse.DataType = DbType.Int32
            colvarFKFornecedorAse.MaxLength = 0
            colvarFKFornecedorAse.AutoIncrement = False
            colvarFKFornecedorAse.IsNullable = True
            colvarFKFornecedorAse.IsPrimaryKey = False
            colvarFKFornecedorAse.IsForeignKey = False
            colvarFKFornecedorAse.IsReadOnly = False

            schema.Columns.Add(colvarFKFornecedorAse)

            Dim colvarDataEnvio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDataEnvio.ColumnName = "DataEnvio"
            ' Dates are DateTime with MaxLength 0, since length only matters for the string
            ' columns.
            colvarDataEnvio.DataType = DbType.DateTime
            colvarDataEnvio.MaxLength = 0
            colvarDataEnvio.AutoIncrement = False
            colvarDataEnvio.IsNullable = True
            colvarDataEnvio.IsPrimaryKey = False
            colvarDataEnvio.IsForeignKey = False
            colvarDataEnvio.IsReadOnly = False

            schema.Columns.Add(colvarDataEnvio)

            Dim colvarEmailDe As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEmailDe.ColumnName = "EmailDe"
            ' AnsiString is a non-Unicode string column; MaxLength 150 is the width recorded for
            ' EmailDe, while EmailPara, Assunto and most text columns below record 255.
            colvarEmailDe.DataType = DbType.AnsiString
            colvarEmailDe.MaxLength = 150
            colvarEmailDe.AutoIncrement = False
            colvarEmailDe.IsNullable = True
            colvarEmailDe.IsPrimaryKey = False
            colvarEmailDe.IsForeignKey = False
            colvarEmailDe.IsReadOnly = False

            schema.Columns.Add(colvarEmailDe)

            Dim colvarEmailPara As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEmailPara.ColumnName = "EmailPara"
            colvarEmailPara.DataType = DbType.AnsiString
            colvarEmailPara.MaxLength = 255
            colvarEmailPara.AutoIncrement = False
            colvarEmailPara.IsNullable = True
            colvarEmailPara.IsPrimaryKey = False
            colvarEmailPara.IsForeignKey = False
            colvarEmailPara.IsReadOnly = False

            schema.Columns.Add(colvarEmailPara)

            Dim colvarAssunto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAssunto.ColumnName = "Assunto"
            colvarAssunto.DataType = DbType.AnsiString
            colvarAssunto.MaxLength = 255
            colvarAssunto.AutoIncrement = False
            colvarAssunto.IsNullable = True
            colvarAssunto.IsPrimaryKey = False
            colvarAssunto.IsForeignKey = False
            colvarAssunto.IsReadOnly = False

            schema.Columns.Add(colvarAssunto)

            Dim colvarTextoEmail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTextoEmail.ColumnName = "TextoEmail"
            colvarTextoEmail.DataType = DbType.AnsiString
            ' 2147483647 is Int32.MaxValue, so the body text is recorded with no practical length
            ' limit, unlike the fixed-width string columns.
            colvarTextoEmail.MaxLength = 2147483647
            colvarTextoEmail.AutoIncrement = False
            colvarTextoEmail.IsNullable = True
            colvarTextoEmail.IsPrimaryKey = False
            colvarTextoEmail.IsForeignKey = False
            colvarTextoEmail.IsReadOnly = False

            schema.Columns.Add(colvarTextoEmail)

            Dim colvarNomeDestinatario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeDestinatario.ColumnName = "NomeDestinatario"
            colvarNomeDestinatario.DataType = DbType.AnsiString
            colvarNomeDestinatario.MaxLength = 255
            colvarNomeDestinatario.AutoIncrement = False
            colvarNomeDestinatario.IsNullable = True
            colvarNomeDestinatario.IsPrimaryKey = False
            colvarNomeDestinatario.IsForeignKey = False
            colvarNomeDestinatario.IsReadOnly = False

            schema.Columns.Add(colvarNomeDestinatario)

            Dim colvarEnvioComSucesso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEnvioComSucesso.ColumnName = "EnvioComSucesso"
            ' Boolean and nullable, so the send outcome can be true, false or not recorded.
            colvarEnvioComSucesso.DataType = DbType.Boolean
            colvarEnvioComSucesso.MaxLength = 0
            colvarEnvioComSucesso.AutoIncrement = False
            colvarEnvioComSucesso.IsNullable = True
            colvarEnvioComSucesso.IsPrimaryKey = False
            colvarEnvioComSucesso.IsForeignKey = False
            colvarEnvioComSucesso.IsReadOnly = False

            schema.Columns.Add(colvarEnvioComSucesso)

            Dim colvarNomeUtilizadorQueEnviou As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeUtilizadorQueEnviou.ColumnName = "NomeUtilizadorQueEnviou"
            colvarNomeUtilizadorQueEnviou.DataType = DbType.AnsiString
            colvarNomeUtilizadorQueEnviou.MaxLength = 255
            colvarNomeUtilizadorQueEnviou.AutoIncrement = False
            colvarNomeUtilizadorQueEnviou.IsNullable = True
            colvarNomeUtilizadorQueEnviou.IsPrimaryKey = False
            colvarNomeUtilizadorQueEnviou.IsForeignKey = False
            colvarNomeUtilizadorQueEnviou.IsReadOnly = False

            schema.Columns.Add(colvarNomeUtilizadorQueEnviou)

            Dim colvarFKUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKUtilizador.ColumnName = "FK_Utilizador"
            colvarFKUtilizador.DataType = DbType.Int32
            colvarFKUtilizador.MaxLength = 0
            colvarFKUtilizador.AutoIncrement = False
            colvarFKUtilizador.IsNullable = True
            colvarFKUtilizador.IsPrimaryKey = False
            colvarFKUtilizador.IsForeignKey = False
            colvarFKUtilizador.IsReadOnly = False

            schema.Columns.Add(colvarFKUtilizador)

            Dim colvarTipoUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoUtilizador.ColumnName = "TipoUtilizador"
            colvarTipoUtilizador.DataType = DbType.AnsiString
            colvarTipoUtilizador.MaxLength = 255
            colvarTipoUtilizador.AutoIncrement = False
            colvarTipoUtilizador.IsNullable = True
            colvarTipoUtilizador.IsPrimaryKey = False
            colvarTipoUtilizador.IsForeignKey = False
            colvarTipoUtilizador.IsReadOnly = False

            schema.Columns.Add(colvarTipoUtilizador)

            Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEnderecoIP.ColumnName = "EnderecoIP"
            colvarEnderecoIP.DataType = DbType.AnsiString
            ' The IP text is recorded at 50 characters.
            colvarEnderecoIP.MaxLength = 50
            colvarEnderecoIP.AutoIncrement = False
            colvarEnderecoIP.IsNullable = True
            colvarEnderecoIP.IsPrimaryKey = False
            colvarEnderecoIP.IsForeignKey = False
            colvarEnderecoIP.IsReadOnly = False

            schema.Columns.Add(colvarEnderecoIP)

            Dim colvarErroEnvio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarErroEnvio.ColumnName = "ErroEnvio"
            colvarErroEnvio.DataType = DbType.AnsiString
            ' Error text is recorded at 2000 characters, wider than the other short text columns
            ' but narrower than TextoEmail.
            colvarErroEnvio.MaxLength = 2000
            colvarErroEnvio.AutoIncrement = False
            colvarErroEnvio.IsNullable = True
            colvarErroEnvio.IsPrimaryKey = False
            colvarErroEnvio.IsForeignKey = False
            colvarErroEnvio.IsReadOnly = False

            schema.Columns.Add(colvarErroEnvio)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' The Created/Modified/Deleted audit columns are declared like any other nullable
            ' column here; their values come from whatever the caller assigns.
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
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False

            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False

            schema.Columns.Add(colvarDeletedBy)

            ' Once stored in BaseSchema, the schema is reused by Schema and by later constructors,
            ' and it is also registered with the same named provider under the table name so that
            ' queries built elsewhere can resolve the table.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_EmailEnviado", schema)
        End If
    End Sub

    ''' <summary>
    ''' Reading Schema here builds the schema if needed, so a query can be created before any
    ''' instance exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_EmailEnviado")> _
    Public Property PK_EmailEnviado() As Integer
        Get
            ' The key is read as a plain Integer with no null handling, since the column is
            ' declared non-nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_EmailEnviado)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EmailEnviado, value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' Reads the column as Nullable(Of Integer) so that a database null can be detected
            ' instead of raising on conversion.
            Dim varFK_Escola As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If (Not varFK_Escola.HasValue) Then
                ' Null is reported as 0, so 0 can mean either no value or a stored zero;
                ' FK_EscolaHasValue tells them apart. Example: a null column gives FK_Escola = 0
                ' and FK_EscolaHasValue = False.
                Return 0
            Else
                Return varFK_Escola.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null integer; the only way to put null back is to set
            ' FK_EscolaHasValue to False.
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of XML serialization, so the serialized form carries only the
    ''' FK_Escola attribute, with 0 for null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Reads the current value before the setter decides whether anything has to change.
            Dim varFK_Escola As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                ' False clears the column to null whatever it held.
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf (value And Not varFK_Escola.HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null-to-0 mapping as FK_Escola; use FK_FornecedorHasValue to tell a null column from a
    ''' stored zero.
    ''' </summary>
    <XmlAttribute("FK_Fornecedor")> _
    Public Property FK_Fornecedor() As Integer
        Get
            Dim varFK_Fornecedor As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor)
            If (Not varFK_Fornecedor.HasValue) Then
                Return 0
            Else
                Return varFK_Fornecedor.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Fornecedor, value)
        End Set
    End Property

    ''' <summary>
    ''' False sets FK_Fornecedor to null; True turns a null into 0 and leaves any existing value
    ''' alone.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FornecedorHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varFK_Fornecedor As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Fornecedor)
            If Not value Then
                SetColumnValue(Columns.FK_Fornecedor, Nothing)
            ElseIf (value And Not varFK_Fornecedor.HasValue) Then
                SetColumnValue(Columns.FK_Fornecedor, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0, as with the other integer FK_ properties.
    ''' </summary>
    <XmlAttribute("FK_FornecedorAse")> _
    Public Property FK_FornecedorAse() As Integer
        Get
            Dim varFK_FornecedorAse As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FornecedorAse)
            If (Not varFK_FornecedorAse.HasValue) Then
                Return 0
            Else
                Return varFK_FornecedorAse.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_FornecedorAse, value)
        End Set
    End Property

    ''' <summary>
    ''' Follows the same clear-to-null and null-to-0 rules as FK_EscolaHasValue.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FornecedorAseHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FornecedorAse).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varFK_FornecedorAse As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FornecedorAse)
            If Not value Then
                SetColumnValue(Columns.FK_FornecedorAse, Nothing)
            ElseIf (value And Not varFK_FornecedorAse.HasValue) Then
                SetColumnValue(Columns.FK_FornecedorAse, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DataEnvio")> _
    Public Property DataEnvio() As Date
        Get
            ' Read as Nullable(Of Date) so that null can be detected before the fallback is
            ' chosen.
            Dim varDataEnvio As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DataEnvio)
            If (Not varDataEnvio.HasValue) Then
                ' Null is reported as 1 January 1900, so a stored date equal to that day is
                ' indistinguishable here; DataEnvioHasValue tells them apart.
                Return #1/1/1900#
            Else
                Return varDataEnvio.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DataEnvio, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag out of XML, where DataEnvio serializes as 1900-01-01 for a null
    ''' column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DataEnvioHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Date))(Columns.DataEnvio).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varDataEnvio As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DataEnvio)
            If Not value Then
                SetColumnValue(Columns.DataEnvio, Nothing)
            ElseIf (value And Not varDataEnvio.HasValue) Then
                ' True on a null column writes 1 January 1900 as a real stored value, after which
                ' DataEnvioHasValue reads True.
                SetColumnValue(Columns.DataEnvio, #1/1/1900#)
            End If
        End Set
    End Property

    <XmlAttribute("EmailDe")> _
    Public Property EmailDe() As String
        Get
            ' String columns have no HasValue companion: a null column is returned as Nothing, and
            ' the value is passed through without a fallback.
            Return GetColumnValue(Of String)(Columns.EmailDe)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EmailDe, value)
        End Set
    End Property

    <XmlAttribute("EmailPara")> _
    Public Property EmailPara() As String
        Get
            ' EmailPara is read and written as plain text, with no parsing or splitting of
            ' addresses in this class.
            Return GetColumnValue(Of String)(Columns.EmailPara)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.EmailPara, value)
        End Set
    End Property

    <XmlAttribute("Assunto")> _
    Public Property Assunto() As String
        Get
            Return GetColumnValue(Of String)(Columns.Assunto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Assunto, value)
        End Set
    End Property

    <XmlAttribute("TextoEmail")> _
    Public Property TextoEmail() As String
        Get
            ' May hold long text, since the schema records no practical length limit for this
            ' column.
            Return GetColumnValue(Of String)(Columns.TextoEmail)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TextoEmail, value)
        End Set
    End Property

    <XmlAttribute("NomeDestinatario")> _
    Public Property NomeDestinatario() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeDestinatario)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeDestinatario, value)
        End Set
    End Property

    <XmlAttribute("EnvioComSucesso")> _
    Public Property EnvioComSucesso() As Boolean
        Get
            ' Read as Nullable(Of Boolean) so that an unrecorded outcome can be detected.
            Dim varEnvioComSucesso As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)
            If (Not varEnvioComSucesso.HasValue) Then
                ' Null is reported as False, so an unrecorded outcome looks like a failed send;
                ' check EnvioComSucessoHasValue before treating False as a failure.
                Return False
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
            If (GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null; True on a null column stores False, not True, so
            ' the outcome is still unset in effect.
            Dim varEnvioComSucesso As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)
            If Not value Then
                SetColumnValue(Columns.EnvioComSucesso, Nothing)
            ElseIf (value And Not varEnvioComSucesso.HasValue) Then
                ' False here is the stored value that replaces null, the same role 0 and
                ' 1900-01-01 play for the other nullable columns.
                SetColumnValue(Columns.EnvioComSucesso, False)
            End If
        End Set
    End Property

    <XmlAttribute("NomeUtilizadorQueEnviou")> _
    Public Property NomeUtilizadorQueEnviou() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeUtilizadorQueEnviou)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeUtilizadorQueEnviou, value)
        End Set
    End Property

    <XmlAttribute("FK_Utilizador")> _
    Public Property FK_Utilizador() As Integer
        Get
            ' Null reads as 0, as with the other integer FK_ columns.
            Dim varFK_Utilizador As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
            If (Not varFK_Utilizador.HasValue) Then
                Return 0
            Else
                Return varFK_Utilizador.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Utilizador, value)
        End Set
    End Property

    ''' <summary>
    ''' Same clear-to-null and null-to-0 rules as the other FK_ HasValue properties.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_UtilizadorHasValue() As Boolean
        Get
            If (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim varFK_Utilizador As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Utilizador)
            If Not value Then
                SetColumnValue(Columns.FK_Utilizador, Nothing)
            ElseIf (value And Not varFK_Utilizador.HasValue) Then
                SetColumnValue(Columns.FK_Utilizador, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoUtilizador")> _
    Public Property TipoUtilizador() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoUtilizador)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoUtilizador, value)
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

    <XmlAttribute("ErroEnvio")> _
    Public Property ErroEnvio() As String
        Get
            ' Error text is returned as stored, Nothing when the column is null.
            Return GetColumnValue(Of String)(Columns.ErroEnvio)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ErroEnvio, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' Null CreatedOn reads as 1 January 1900, the same sentinel used for the other date
            ' columns.
            Dim varCreatedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If (Not varCreatedOn.HasValue) Then
                Return #1/1/1900#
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
            If (GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False sets CreatedOn to null; True only fills a null with 1 January 1900.
            Dim varCreatedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value And Not varCreatedOn.HasValue) Then
                SetColumnValue(Columns.CreatedOn, #1/1/1900#)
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
            ' Null ModifiedOn reads as 1 January 1900; ModifiedOnHasValue tells it apart from a
            ' real date.
            Dim varModifiedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If (Not varModifiedOn.HasValue) Then
                Return #1/1/1900#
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
            If (GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as the other date HasValue setters: False clears the column, True fills a
            ' null with 1 January 1900.
            Dim varModifiedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value And Not varModifiedOn.HasValue) Then
                SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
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
            ' Null DeletedOn reads as 1 January 1900, so compare with DeletedOnHasValue rather
            ' than testing the date.
            Dim varDeletedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If (Not varDeletedOn.HasValue) Then
                Return #1/1/1900#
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
            If (GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears DeletedOn to null; True leaves an existing date and fills a null with 1
            ' January 1900.
            Dim varDeletedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf (value And Not varDeletedOn.HasValue) Then
                SetColumnValue(Columns.DeletedOn, #1/1/1900#)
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

#Region "ForeignKey Properties"

#End Region

#Region "Helpers"
    ''' <summary>
    ''' Creates an object through the parameterless constructor, so it is marked new and Save
    ''' inserts it. Every column except the key is assigned, and the typed setters never store null,
    ''' so a 0 or 1900-01-01 argument is saved as that value, not as null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varFK_Fornecedor As Integer, ByVal varFK_FornecedorAse As Integer, ByVal varDataEnvio As Date, ByVal varEmailDe As String, ByVal varEmailPara As String, ByVal varAssunto As String, ByVal varTextoEmail As String, ByVal varNomeDestinatario As String, ByVal varEnvioComSucesso As Boolean, ByVal varNomeUtilizadorQueEnviou As String, ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varErroEnvio As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        ' The parameterless constructor runs SetDefaults, and the assignments below then overwrite
        ' every defaulted column.
        Dim item As New D_EmailEnviado()

        item.FK_Escola = varFK_Escola
        item.FK_Fornecedor = varFK_Fornecedor
        item.FK_FornecedorAse = varFK_FornecedorAse
        item.DataEnvio = varDataEnvio
        item.EmailDe = varEmailDe
        item.EmailPara = varEmailPara
        item.Assunto = varAssunto
        item.TextoEmail = varTextoEmail
        item.NomeDestinatario = varNomeDestinatario
        item.EnvioComSucesso = varEnvioComSucesso
        item.NomeUtilizadorQueEnviou = varNomeUtilizadorQueEnviou
        item.FK_Utilizador = varFK_Utilizador
        item.TipoUtilizador = varTipoUtilizador
        item.EnderecoIP = varEnderecoIP
        item.ErroEnvio = varErroEnvio
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Inside an ASP.NET request the save is attributed to the request's user name; outside
        ' one, such as a service or a test, it uses the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes a full row by key without reading it first: every column, audit columns included, is
    ''' overwritten with the arguments, so omitted data cannot be kept and nullable columns end up
    ''' non-null.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EmailEnviado As Integer, ByVal varFK_Escola As Integer, ByVal varFK_Fornecedor As Integer, ByVal varFK_FornecedorAse As Integer, ByVal varDataEnvio As Date, ByVal varEmailDe As String, ByVal varEmailPara As String, ByVal varAssunto As String, ByVal varTextoEmail As String, ByVal varNomeDestinatario As String, ByVal varEnvioComSucesso As Boolean, ByVal varNomeUtilizadorQueEnviou As String, ByVal varFK_Utilizador As Integer, ByVal varTipoUtilizador As String, ByVal varEnderecoIP As String, ByVal varErroEnvio As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        Dim item As New D_EmailEnviado()

        ' Identifies the row to update; the other assignments give its new values.
        item.PK_EmailEnviado = varPK_EmailEnviado
        item.FK_Escola = varFK_Escola
        item.FK_Fornecedor = varFK_Fornecedor
        item.FK_FornecedorAse = varFK_FornecedorAse
        item.DataEnvio = varDataEnvio
        item.EmailDe = varEmailDe
        item.EmailPara = varEmailPara
        item.Assunto = varAssunto
        item.TextoEmail = varTextoEmail
        item.NomeDestinatario = varNomeDestinatario
        item.EnvioComSucesso = varEnvioComSucesso
        item.NomeUtilizadorQueEnviou = varNomeUtilizadorQueEnviou
        item.FK_Utilizador = varFK_Utilizador
        item.TipoUtilizador = varTipoUtilizador
        item.EnderecoIP = varEnderecoIP
        item.ErroEnvio = varErroEnvio
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The parameterless constructor called MarkNew; resetting IsNew makes Save update the row
        ' with this key instead of inserting a new one.
        item.IsNew = False

        ' Same choice of user name as in Insert: the request's user when a web context exists,
        ' otherwise the thread principal's.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property returns Schema.Columns by position, so it depends on the order of
    ''' the Add calls in GetTableSchema; PK_EmailEnviado was added first, hence index 0.
    ''' </summary>
    Public Shared ReadOnly Property PK_EmailEnviadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FornecedorAseColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DataEnvioColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is DataEnvio because it was the fifth column added, after the key and the
            ' three FK_ columns.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property EmailDeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property EmailParaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property AssuntoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property TextoEmailColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property NomeDestinatarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property EnvioComSucessoColumn() As TableSchema.TableColumn
        Get
            ' Index 10 is EnvioComSucesso, the eleventh column added; reordering or inserting
            ' columns in GetTableSchema would shift this and every later index.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property NomeUtilizadorQueEnviouColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property FK_UtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property TipoUtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ErroEnvioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indices 16 to 21 are the audit columns, in the order CreatedOn, CreatedBy,
            ' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy.
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' DeletedBy was added last, so 21 is the highest valid index.
            Return Schema.Columns(21)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names used by every property, the column/value constructor and callers
    ''' building queries; each string must match the ColumnName given to the schema, or lookups will
    ''' not find the column.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance field or event, and x fills
        ''' that need; nothing in this class reads it.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' The name strings are Shared fields, so they exist without any instance of the structure
        ''' and are read as Columns.PK_EmailEnviado and so on.
        ''' </summary>
        Public Shared PK_EmailEnviado As String = "PK_EmailEnviado"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared FK_Fornecedor As String = "FK_Fornecedor"
        Public Shared FK_FornecedorAse As String = "FK_FornecedorAse"
        Public Shared DataEnvio As String = "DataEnvio"
        Public Shared EmailDe As String = "EmailDe"
        Public Shared EmailPara As String = "EmailPara"
        Public Shared Assunto As String = "Assunto"
        Public Shared TextoEmail As String = "TextoEmail"
        Public Shared NomeDestinatario As String = "NomeDestinatario"
        Public Shared EnvioComSucesso As String = "EnvioComSucesso"
        Public Shared NomeUtilizadorQueEnviou As String = "NomeUtilizadorQueEnviou"
        Public Shared FK_Utilizador As String = "FK_Utilizador"
        Public Shared TipoUtilizador As String = "TipoUtilizador"
        Public Shared EnderecoIP As String = "EnderecoIP"
        Public Shared ErroEnvio As String = "ErroEnvio"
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
