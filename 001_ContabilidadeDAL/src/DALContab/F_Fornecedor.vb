' Maps one database table, F_Fornecedor in schema dbo on the SubSonicProviderContabilidade
' provider, onto an ActiveRecord object with one typed property per column. Every constructor
' first runs SetSQLProps, which builds the 26-column table description once and registers it with
' the provider; the base class then uses that description when loading and saving. Nullable
' columns surface as plain values plus a companion HasValue flag, and the Schema.Columns positions
' that back the typed column accessors must follow the order the columns are added. Shared Insert
' and Update helpers fill a fresh instance from a full argument list and save it under the current
' user name.
Imports System
Imports SubSonic
Imports System.Xml.Serialization
Imports System.Data

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the F_Fornecedor table.
''' </summary>
<Serializable()> _
Public Class F_Fornecedor
    Inherits ActiveRecord(Of F_Fornecedor)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds an empty record for insertion: the schema is registered first so the default and
    ''' column routines can find it, then SetDefaults runs and MarkNew flags the object as not yet
    ''' in the database.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Alternative to the parameterless constructor: when useDatabaseDefaults is True,
    ''' ForceDefaults runs instead of SetDefaults; when it is False, neither defaults routine runs
    ''' and the columns start unset. The record is still marked new in both cases.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Single place the loading and parameterless constructors go through to apply the class
    ''' defaults before a row is loaded or filled in.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. Defaults are applied first and then replaced by
    ''' whatever LoadByKey reads into the columns.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching one column to a value; the column name is expected to be one of the
    ''' Columns strings so it matches a column registered in GetTableSchema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Must run before any column access, since GetColumnValue, SetColumnValue and the load calls
    ''' all rely on the schema being registered; every constructor calls it first for that reason.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Shared entry point to the table description, used by CreateQuery and all the typed column
    ''' accessors below.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on first use, so static callers such as CreateQuery can work
            ' before any instance has been constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Describes the table once per process: each column gets its name, DbType, length, nullability
    ''' and key flags, is appended to the collection in a fixed order, and the finished table is
    ''' stored as BaseSchema and registered with the provider under its table name.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' IsSchemaInitialized guards the whole build, so repeated constructor calls do not create
        ' a second table description or register the table twice.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("F_Fornecedor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection starts empty; the position of each Add below becomes the column's
            ' index, which the typed accessors read by number, so inserting or reordering a column
            ' here shifts every index from that point on.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Queries are qualified with this owner schema name.
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Index 0. The only column marked as primary key, not nullable and auto-incremented,
            ' so its value comes from the database on insert; this is why Insert never sets
            ' PK_Fornecedor.
            colvarPKFornecedor.ColumnName = "PK_Fornecedor"
            colvarPKFornecedor.DataType = DbType.Int32
            colvarPKFornecedor.MaxLength = 0
            colvarPKFornecedor.AutoIncrement = True
            colvarPKFornecedor.IsNullable = False
            colvarPKFornecedor.IsPrimaryKey = True
            colvarPKFornecedor.IsForeignKey = False
            colvarPKFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarPKFornecedor)

            ' Index 1. A nullable Int32; MaxLength stays 0 for every non-string type in this
            ' table, while string columns carry their declared width.
            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            ' Index 2. Nullable Boolean, so a row can hold True, False or no value at all; the
            ' Activo property folds the last case into False.
            Dim colvarActivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarActivo.ColumnName = "Activo"
            colvarActivo.DataType = DbType.Boolean
            colvarActivo.MaxLength = 0
            colvarActivo.AutoIncrement = False
            colvarActivo.IsNullable = True
            colvarActivo.IsPrimaryKey = False
            colvarActivo.IsForeignKey = False
            colvarActivo.IsReadOnly = False
            schema.Columns.Add(colvarActivo)

            ' Index 3. AnsiString columns map to non-Unicode character data; the MaxLength values
            ' in this table are 50, 100 or 255 depending on the column.
            Dim colvarTipoFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoFornecedor.ColumnName = "TipoFornecedor"
            colvarTipoFornecedor.DataType = DbType.AnsiString
            colvarTipoFornecedor.MaxLength = 50
            colvarTipoFornecedor.AutoIncrement = False
            colvarTipoFornecedor.IsNullable = True
            colvarTipoFornecedor.IsPrimaryKey = False
            colvarTipoFornecedor.IsForeignKey = False
            colvarTipoFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarTipoFornecedor)

            ' Index 4. One of the three 255-wide text columns, with Morada and Observacoes.
            Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNome.ColumnName = "Nome"
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 255
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False
            schema.Columns.Add(colvarNome)

            Dim colvarNIF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNIF.ColumnName = "NIF"
            colvarNIF.DataType = DbType.AnsiString
            colvarNIF.MaxLength = 50
            colvarNIF.AutoIncrement = False
            colvarNIF.IsNullable = True
            colvarNIF.IsPrimaryKey = False
            colvarNIF.IsForeignKey = False
            colvarNIF.IsReadOnly = False
            schema.Columns.Add(colvarNIF)

            Dim colvarMorada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarMorada.ColumnName = "Morada"
            colvarMorada.DataType = DbType.AnsiString
            colvarMorada.MaxLength = 255
            colvarMorada.AutoIncrement = False
            colvarMorada.IsNullable = True
            colvarMorada.IsPrimaryKey = False
            colvarMorada.IsForeignKey = False
            colvarMorada.IsReadOnly = False
            schema.Columns.Add(colvarMorada)

            ' Index 7. Nullable Int32 read through the FK_CodigoPostal property, which yields 0
            ' when the column is empty.
            Dim colvarFKCodigoPostal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKCodigoPostal.ColumnName = "FK_CodigoPostal"
            colvarFKCodigoPostal.DataType = DbType.Int32
            colvarFKCodigoPostal.MaxLength = 0
            colvarFKCodigoPostal.AutoIncrement = False
            colvarFKCodigoPostal.IsNullable = True
            colvarFKCodigoPostal.IsPrimaryKey = False
            colvarFKCodigoPostal.IsForeignKey = False
            colvarFKCodigoPostal.IsReadOnly = False
            schema.Columns.Add(colvarFKCodigoPostal)

            Dim colvarNIB As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNIB.ColumnName = "NIB"
            colvarNIB.DataType = DbType.AnsiString
            colvarNIB.MaxLength = 50
            colvarNIB.AutoIncrement = False
            colvarNIB.IsNullable = True
            colvarNIB.IsPrimaryKey = False
            colvarNIB.IsForeignKey = False
            colvarNIB.IsReadOnly = False
            schema.Columns.Add(colvarNIB)

            Dim colvarTelefone As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTelefone.ColumnName = "Telefone"
            colvarTelefone.DataType = DbType.AnsiString
            colvarTelefone.MaxLength = 50
            colvarTelefone.AutoIncrement = False
            colvarTelefone.IsNullable = True
            colvarTelefone.IsPrimaryKey = False
            colvarTelefone.IsForeignKey = False
            colvarTelefone.IsReadOnly = False
            schema.Columns.Add(colvarTelefone)

            Dim colvarTelemovel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTelemovel.ColumnName = "Telemovel"
            colvarTelemovel.DataType = DbType.AnsiString
            colvarTelemovel.MaxLength = 50
            colvarTelemovel.AutoIncrement = False
            colvarTelemovel.IsNullable = True
            colvarTelemovel.IsPrimaryKey = False
            colvarTelemovel.IsForeignKey = False
            colvarTelemovel.IsReadOnly = False
            schema.Columns.Add(colvarTelemovel)

            Dim colvarFax As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFax.ColumnName = "Fax"
            colvarFax.DataType = DbType.AnsiString
            colvarFax.MaxLength = 50
            colvarFax.AutoIncrement = False
            colvarFax.IsNullable = True
            colvarFax.IsPrimaryKey = False
            colvarFax.IsForeignKey = False
            colvarFax.IsReadOnly = False
            schema.Columns.Add(colvarFax)

            Dim colvarEmail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEmail.ColumnName = "Email"
            colvarEmail.DataType = DbType.AnsiString
            colvarEmail.MaxLength = 100
            colvarEmail.AutoIncrement = False
            colvarEmail.IsNullable = True
            colvarEmail.IsPrimaryKey = False
            colvarEmail.IsForeignKey = False
            colvarEmail.IsReadOnly = False
            schema.Columns.Add(colvarEmail)

            ' Index 13. Nullable DateTime; when it is empty, the matching property returns the
            ' 1900-01-01 placeholder used for every date column in this class.
            Dim colvarValidadeSS As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValidadeSS.ColumnName = "ValidadeSS"
            colvarValidadeSS.DataType = DbType.DateTime
            colvarValidadeSS.MaxLength = 0
            colvarValidadeSS.AutoIncrement = False
            colvarValidadeSS.IsNullable = True
            colvarValidadeSS.IsPrimaryKey = False
            colvarValidadeSS.IsForeignKey = False
            colvarValidadeSS.IsReadOnly = False
            schema.Columns.Add(colvarValidadeSS)

            Dim colvarValidadeFinancas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValidadeFinancas.ColumnName = "ValidadeFinancas"
            colvarValidadeFinancas.DataType = DbType.DateTime
            colvarValidadeFinancas.MaxLength = 0
            colvarValidadeFinancas.AutoIncrement = False
            colvarValidadeFinancas.IsNullable = True
            colvarValidadeFinancas.IsPrimaryKey = False
            colvarValidadeFinancas.IsForeignKey = False
            colvarValidadeFinancas.IsReadOnly = False
            schema.Columns.Add(colvarValidadeFinancas)

            Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            colvarObservacoes.MaxLength = 255
            colvarObservacoes.AutoIncrement = False
            colvarObservacoes.IsNullable = True
            colvarObservacoes.IsPrimaryKey = False
            colvarObservacoes.IsForeignKey = False
            colvarObservacoes.IsReadOnly = False
            schema.Columns.Add(colvarObservacoes)

            ' Indexes 16 to 19 are the CreatedOn, CreatedBy, ModifiedOn and ModifiedBy columns,
            ' all nullable and, like every other column, written directly by the Insert and Update
            ' helpers.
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

            ' Index 20. Nullable Int32 despite the text-typed CodigoFornecedor at index 22; the
            ' two are separate columns.
            Dim colvarCodigoInterno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoInterno.ColumnName = "CodigoInterno"
            colvarCodigoInterno.DataType = DbType.Int32
            colvarCodigoInterno.MaxLength = 0
            colvarCodigoInterno.AutoIncrement = False
            colvarCodigoInterno.IsNullable = True
            colvarCodigoInterno.IsPrimaryKey = False
            colvarCodigoInterno.IsForeignKey = False
            colvarCodigoInterno.IsReadOnly = False
            schema.Columns.Add(colvarCodigoInterno)

            Dim colvarNISS As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNISS.ColumnName = "NISS"
            colvarNISS.DataType = DbType.AnsiString
            colvarNISS.MaxLength = 50
            colvarNISS.AutoIncrement = False
            colvarNISS.IsNullable = True
            colvarNISS.IsPrimaryKey = False
            colvarNISS.IsForeignKey = False
            colvarNISS.IsReadOnly = False
            schema.Columns.Add(colvarNISS)

            Dim colvarCodigoFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoFornecedor.ColumnName = "CodigoFornecedor"
            colvarCodigoFornecedor.DataType = DbType.AnsiString
            colvarCodigoFornecedor.MaxLength = 50
            colvarCodigoFornecedor.AutoIncrement = False
            colvarCodigoFornecedor.IsNullable = True
            colvarCodigoFornecedor.IsPrimaryKey = False
            colvarCodigoFornecedor.IsForeignKey = False
            colvarCodigoFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarCodigoFornecedor)

            Dim colvarIBAN As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarIBAN.ColumnName = "IBAN"
            colvarIBAN.DataType = DbType.AnsiString
            colvarIBAN.MaxLength = 100
            colvarIBAN.AutoIncrement = False
            colvarIBAN.IsNullable = True
            colvarIBAN.IsPrimaryKey = False
            colvarIBAN.IsForeignKey = False
            colvarIBAN.IsReadOnly = False
            schema.Columns.Add(colvarIBAN)

            Dim colvarBICSWIFT As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarBICSWIFT.ColumnName = "BICSWIFT"
            colvarBICSWIFT.DataType = DbType.AnsiString
            colvarBICSWIFT.MaxLength = 50
            colvarBICSWIFT.AutoIncrement = False
            colvarBICSWIFT.IsNullable = True
            colvarBICSWIFT.IsPrimaryKey = False
            colvarBICSWIFT.IsForeignKey = False
            colvarBICSWIFT.IsReadOnly = False
            schema.Columns.Add(colvarBICSWIFT)

            ' Index 25, the last column. The name's casing, Fk rather than FK, must match the
            ' Columns string and the property name exactly.
            Dim colvarFkFornecedorSASE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkFornecedorSASE.ColumnName = "Fk_FornecedorSASE"
            colvarFkFornecedorSASE.DataType = DbType.Int32
            colvarFkFornecedorSASE.MaxLength = 0
            colvarFkFornecedorSASE.AutoIncrement = False
            colvarFkFornecedorSASE.IsNullable = True
            colvarFkFornecedorSASE.IsPrimaryKey = False
            colvarFkFornecedorSASE.IsForeignKey = False
            colvarFkFornecedorSASE.IsReadOnly = False
            schema.Columns.Add(colvarFkFornecedorSASE)

            ' BaseSchema is assigned before the provider registration so that the Schema property
            ' and the base class see the finished description.
            BaseSchema = schema
            ' Add this table to the database
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("F_Fornecedor", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a query bound to this table's schema, so filters can be built with the Columns names
    ''' or the typed column accessors.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' The primary key has no HasValue companion because the column cannot be null; it reads as a
    ''' plain Integer.
    ''' </summary>
    <XmlAttribute("PK_Fornecedor")> _
    Public Property PK_Fornecedor() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Fornecedor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_Fornecedor, value)
        End Set
    End Property

    ''' <summary>
    ''' Column may be NULL; the getter returns 0 in that case, so 0 is ambiguous and
    ''' FK_EscolaHasValue tells a stored 0 apart from an empty column.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not tempVal.HasValue Then
                Return 0
            Else
                Return tempVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' Not serialized to XML; getter is True only when the column holds a value. Setting False
    ''' writes Nothing to clear the column; setting True writes 0 only when the column is empty and
    ''' otherwise keeps the current value. Example: column empty, set True, column becomes 0 and
    ''' FK_Escola reads 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            ' The current value is read before branching so that setting True on a column that
            ' already holds, say, 12 leaves 12 in place.
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' An empty Activo column reads as False, the same as a stored False; ActivoHasValue
    ''' distinguishes the two.
    ''' </summary>
    <XmlAttribute("Activo")> _
    Public Property Activo() As Boolean
        Get
            Dim tempVal As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Activo)
            If Not tempVal.HasValue Then
                Return False
            Else
                Return tempVal.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Activo, value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as FK_EscolaHasValue, with False as the value written when the flag is set True
    ''' on an empty column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ActivoHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Activo)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Activo)
            If Not value Then
                SetColumnValue(Columns.Activo, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.Activo, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns need no HasValue companion: an empty column comes back as Nothing and Nothing
    ''' can be assigned to clear it, so the getter passes the value straight through.
    ''' </summary>
    <XmlAttribute("TipoFornecedor")> _
    Public Property TipoFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoFornecedor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoFornecedor, value)
        End Set
    End Property

    <XmlAttribute("Nome")> _
    Public Property Nome() As String
        Get
            Return GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("NIF")> _
    Public Property NIF() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIF)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIF, value)
        End Set
    End Property

    <XmlAttribute("Morada")> _
    Public Property Morada() As String
        Get
            Return GetColumnValue(Of String)(Columns.Morada)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Morada, value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FK_Escola: an empty column reads as 0, with FK_CodigoPostalHasValue telling
    ''' it apart from a stored 0.
    ''' </summary>
    <XmlAttribute("FK_CodigoPostal")> _
    Public Property FK_CodigoPostal() As Integer
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal)
            If Not tempVal.HasValue Then
                Return 0
            Else
                Return tempVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_CodigoPostal, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_CodigoPostalHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CodigoPostal)
            If Not value Then
                SetColumnValue(Columns.FK_CodigoPostal, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.FK_CodigoPostal, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NIB")> _
    Public Property NIB() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIB)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIB, value)
        End Set
    End Property

    <XmlAttribute("Telefone")> _
    Public Property Telefone() As String
        Get
            Return GetColumnValue(Of String)(Columns.Telefone)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Telefone, value)
        End Set
    End Property

    <XmlAttribute("Telemovel")> _
    Public Property Telemovel() As String
        Get
            Return GetColumnValue(Of String)(Columns.Telemovel)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Telemovel, value)
        End Set
    End Property

    <XmlAttribute("Fax")> _
    Public Property Fax() As String
        Get
            Return GetColumnValue(Of String)(Columns.Fax)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Fax, value)
        End Set
    End Property

    <XmlAttribute("Email")> _
    Public Property Email() As String
        Get
            Return GetColumnValue(Of String)(Columns.Email)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Email, value)
        End Set
    End Property

    ''' <summary>
    ''' An empty column reads as 1900-01-01 rather than DateTime.MinValue, so callers comparing
    ''' dates must treat that value, or ValidadeSSHasValue being False, as no date.
    ''' </summary>
    <XmlAttribute("ValidadeSS")> _
    Public Property ValidadeSS() As DateTime
        Get
            Dim result As DateTime
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeSS)
            If Not tempVal.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = tempVal.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ValidadeSS, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting this True on an empty column stores the 1900-01-01 placeholder as a real value,
    ''' after which the getter can no longer tell it from a missing date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValidadeSSHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeSS)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeSS)
            If Not value Then
                SetColumnValue(Columns.ValidadeSS, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.ValidadeSS, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same placeholder rule as ValidadeSS: empty reads as 1900-01-01, and ValidadeFinancasHasValue
    ''' says whether a date is really stored.
    ''' </summary>
    <XmlAttribute("ValidadeFinancas")> _
    Public Property ValidadeFinancas() As DateTime
        Get
            Dim result As DateTime
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeFinancas)
            If Not tempVal.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = tempVal.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ValidadeFinancas, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ValidadeFinancasHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeFinancas)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ValidadeFinancas)
            If Not value Then
                SetColumnValue(Columns.ValidadeFinancas, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.ValidadeFinancas, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' Audit dates follow the same placeholder rule; an empty CreatedOn reads as 1900-01-01.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not tempVal.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = tempVal.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
            Dim result As DateTime
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not tempVal.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = tempVal.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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

    ''' <summary>
    ''' An empty CodigoInterno reads as 0, and CodigoInternoHasValue tells it apart from a stored 0.
    ''' </summary>
    <XmlAttribute("CodigoInterno")> _
    Public Property CodigoInterno() As Integer
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
            If Not tempVal.HasValue Then
                Return 0
            Else
                Return tempVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.CodigoInterno, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CodigoInternoHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
            If Not value Then
                SetColumnValue(Columns.CodigoInterno, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.CodigoInterno, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NISS")> _
    Public Property NISS() As String
        Get
            Return GetColumnValue(Of String)(Columns.NISS)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NISS, value)
        End Set
    End Property

    <XmlAttribute("CodigoFornecedor")> _
    Public Property CodigoFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoFornecedor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoFornecedor, value)
        End Set
    End Property

    <XmlAttribute("IBAN")> _
    Public Property IBAN() As String
        Get
            Return GetColumnValue(Of String)(Columns.IBAN)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.IBAN, value)
        End Set
    End Property

    <XmlAttribute("BICSWIFT")> _
    Public Property BICSWIFT() As String
        Get
            Return GetColumnValue(Of String)(Columns.BICSWIFT)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.BICSWIFT, value)
        End Set
    End Property

    ''' <summary>
    ''' Same nullable Integer pattern; an empty column reads as 0.
    ''' </summary>
    <XmlAttribute("Fk_FornecedorSASE")> _
    Public Property Fk_FornecedorSASE() As Integer
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_FornecedorSASE)
            If Not tempVal.HasValue Then
                Return 0
            Else
                Return tempVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Fk_FornecedorSASE, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property Fk_FornecedorSASEHasValue() As Boolean
        Get
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_FornecedorSASE)
            Return If(tempVal.HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_FornecedorSASE)
            If Not value Then
                SetColumnValue(Columns.Fk_FornecedorSASE, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.Fk_FornecedorSASE, 0)
            End If
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Builds a new record from one argument per column and saves it. Because the arguments are
    ''' plain Integer, Boolean and Date values, every nullable numeric, Boolean and date column
    ''' receives a value, so this helper cannot store NULL there; for example, passing 0 for
    ''' varFK_CodigoPostal stores 0, not an empty column. PK_Fornecedor is left for the database to
    ''' generate.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varActivo As Boolean, ByVal varTipoFornecedor As String, ByVal varNome As String, ByVal varNIF As String, ByVal varMorada As String, ByVal varFK_CodigoPostal As Integer, ByVal varNIB As String, ByVal varTelefone As String, ByVal varTelemovel As String, ByVal varFax As String, ByVal varEmail As String, ByVal varValidadeSS As Date, ByVal varValidadeFinancas As Date, ByVal varObservacoes As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varCodigoInterno As Integer, ByVal varNISS As String, ByVal varCodigoFornecedor As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varFk_FornecedorSASE As Integer)
        ' The parameterless constructor registers the schema, applies defaults and marks the
        ' record new, so the Save below inserts a row.
        Dim item As New F_Fornecedor()

        item.FK_Escola = varFK_Escola

        item.Activo = varActivo

        item.TipoFornecedor = varTipoFornecedor

        item.Nome = varNome

        item.NIF = varNIF

        item.Morada = varMorada

        item.FK_CodigoPostal = varFK_CodigoPostal

        item.NIB = varNIB

        item.Telefone = varTelefone

        item.Telemovel = varTelemovel

        item.Fax = varFax

        item.Email = varEmail

        item.ValidadeSS = varValidadeSS

        item.ValidadeFinancas = varValidadeFinancas

        item.Observacoes = varObservacoes

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.CodigoInterno = varCodigoInterno

        item.NISS = varNISS

        item.CodigoFornecedor = varCodigoFornecedor

        item.IBAN = varIBAN

        item.BICSWIFT = varBICSWIFT

        item.Fk_FornecedorSASE = varFk_FornecedorSASE

        ' Outside a web request there is no HttpContext, so the thread's principal supplies the
        ' user name instead; either way Save receives the current identity's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row identified by varPK_Fornecedor with the given values without loading it
    ''' first. Every column is written, including CreatedOn and CreatedBy, so callers must pass the
    ''' stored values they want to keep; as with Insert, nullable columns end up holding the passed
    ''' value, such as 0 or a date, rather than NULL.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_Fornecedor As Integer, ByVal varFK_Escola As Integer, ByVal varActivo As Boolean, ByVal varTipoFornecedor As String, ByVal varNome As String, ByVal varNIF As String, ByVal varMorada As String, ByVal varFK_CodigoPostal As Integer, ByVal varNIB As String, ByVal varTelefone As String, ByVal varTelemovel As String, ByVal varFax As String, ByVal varEmail As String, ByVal varValidadeSS As Date, ByVal varValidadeFinancas As Date, ByVal varObservacoes As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varCodigoInterno As Integer, ByVal varNISS As String, ByVal varCodigoFornecedor As String, ByVal varIBAN As String, ByVal varBICSWIFT As String, ByVal varFk_FornecedorSASE As Integer)
        ' A fresh object is used instead of loading the row, so no existing values are read.
        Dim item As New F_Fornecedor()

        ' Sets the key that selects which row is overwritten; it must be an existing
        ' PK_Fornecedor.
        item.PK_Fornecedor = varPK_Fornecedor

        item.FK_Escola = varFK_Escola

        item.Activo = varActivo

        item.TipoFornecedor = varTipoFornecedor

        item.Nome = varNome

        item.NIF = varNIF

        item.Morada = varMorada

        item.FK_CodigoPostal = varFK_CodigoPostal

        item.NIB = varNIB

        item.Telefone = varTelefone

        item.Telemovel = varTelemovel

        item.Fax = varFax

        item.Email = varEmail

        item.ValidadeSS = varValidadeSS

        item.ValidadeFinancas = varValidadeFinancas

        item.Observacoes = varObservacoes

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.CodigoInterno = varCodigoInterno

        item.NISS = varNISS

        item.CodigoFornecedor = varCodigoFornecedor

        item.IBAN = varIBAN

        item.BICSWIFT = varBICSWIFT

        item.Fk_FornecedorSASE = varFk_FornecedorSASE

        ' The constructor marked the object new; clearing IsNew makes Save treat it as the
        ' existing row with this key instead of inserting a copy.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Typed column accessors pick columns by position, so each index must match the order of the
    ''' Add calls in GetTableSchema: here 0 is PK_Fornecedor.
    ''' </summary>
    Public Shared ReadOnly Property PK_FornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ActivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property TipoFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property NIFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property MoradaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property FK_CodigoPostalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property NIBColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property TelefoneColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property TelemovelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property FaxColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property EmailColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    ''' <summary>
    ''' Position 13 matches ValidadeSS being the fourteenth column added.
    ''' </summary>
    Public Shared ReadOnly Property ValidadeSSColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property ValidadeFinancasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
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

    ''' <summary>
    ''' Position 20 matches CodigoInterno; the positions after it stay in step with GetTableSchema
    ''' only while no column is inserted above.
    ''' </summary>
    Public Shared ReadOnly Property CodigoInternoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property NISSColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property IBANColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property BICSWIFTColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    ''' <summary>
    ''' Position 25 is the last of the 26 columns; adding a column to the schema means adding its
    ''' accessor with index 26.
    ''' </summary>
    Public Shared ReadOnly Property Fk_FornecedorSASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings used by every property getter and setter, so each
    ''' value must equal the ColumnName set in GetTableSchema, including its casing.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member; this field exists
        ''' only to satisfy that, since all the names below are shared.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Passed as the key to GetColumnValue and SetColumnValue; renaming a column means changing
        ''' this string and the ColumnName in GetTableSchema together.
        ''' </summary>
        Public Shared PK_Fornecedor As String = "PK_Fornecedor"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Activo As String = "Activo"
        Public Shared TipoFornecedor As String = "TipoFornecedor"
        Public Shared Nome As String = "Nome"
        Public Shared NIF As String = "NIF"
        Public Shared Morada As String = "Morada"
        Public Shared FK_CodigoPostal As String = "FK_CodigoPostal"
        Public Shared NIB As String = "NIB"
        Public Shared Telefone As String = "Telefone"
        Public Shared Telemovel As String = "Telemovel"
        Public Shared Fax As String = "Fax"
        Public Shared Email As String = "Email"
        Public Shared ValidadeSS As String = "ValidadeSS"
        Public Shared ValidadeFinancas As String = "ValidadeFinancas"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared CodigoInterno As String = "CodigoInterno"
        Public Shared NISS As String = "NISS"
        Public Shared CodigoFornecedor As String = "CodigoFornecedor"
        Public Shared IBAN As String = "IBAN"
        Public Shared BICSWIFT As String = "BICSWIFT"
        Public Shared Fk_FornecedorSASE As String = "Fk_FornecedorSASE"

    End Structure

#End Region

End Class
End Namespace
