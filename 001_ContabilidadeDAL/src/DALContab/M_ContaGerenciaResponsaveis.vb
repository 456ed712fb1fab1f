' Maps rows of the dbo table M_ContaGerenciaResponsaveis onto a SubSonic ActiveRecord type that
' uses the provider registered as SubSonicProviderContabilidade. A shared schema of 21 columns is
' built once, on first use, and registered with that provider. The constructors, the Schema
' property and CreateQuery all go through this schema, and the typed properties read and write row
' values by the names held in the Columns structure. Each nullable integer, date or boolean column
' has a non-nullable value property that returns 0, 1900-01-01 or False for null, plus a HasValue
' flag that reads or sets nullness. The shared Insert and Update methods fill every column from
' their arguments and save under the current web or thread user name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_ContaGerenciaResponsaveis table.
''' </summary>
<Serializable()>
Partial Public Class M_ContaGerenciaResponsaveis
    Inherits ActiveRecord(Of M_ContaGerenciaResponsaveis)

#Region "Constructors"

    ''' <summary>
    ''' The parameterless constructor builds the schema first, so the defaults and state flags have
    ''' column definitions to work against. It then applies column defaults and finally marks the
    ''' instance new, so that Save treats it as an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        ' This has to come after SetSQLProps, because the defaults are set per column of the
        ' schema built there.
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, this one never calls InitSetDefaults. With True it
    ''' applies ForceDefaults instead. With False it applies no defaults at all, and the columns
    ''' keep whatever state the base class starts them in.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' The instance is marked new whichever branch ran, so a later Save inserts a row.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Every constructor that wants default values goes through this single wrapper around the
    ''' inherited SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. MarkNew is not called here, so whether the instance
    ''' counts as new or existing is left to the load. The schema is built first so the key column
    ''' is known.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' Defaults are applied before this load runs, so values read from the row are written on
        ' top of them.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Works like the key constructor but loads by matching columnName against columnValue. Pass
    ''' one of the Columns structure names so the column exists in the schema.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared, so the Schema property can call it without an instance. All it does is make sure the
    ''' table schema has been built.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema Accessor"

    ''' <summary>
    ''' Builds the schema lazily the first time it is read while BaseSchema is still Nothing. Shared
    ''' helpers such as CreateQuery and the typed column properties therefore work before any
    ''' instance has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table

        Get
            ' BaseSchema stays Nothing until GetTableSchema finishes, so this check triggers
            ' exactly one build path.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the column definitions once, behind the IsSchemaInitialized guard, then publishes
    ''' them as BaseSchema and to the provider. The order of the schema.Columns.Add calls fixes the
    ''' positional indexes used by the typed column properties further down. Inserting or reordering
    ''' a column here shifts every Schema.Columns(n) lookup after it.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        ' Because of this guard, later constructor calls do no rebuilding and only the stored
        ' BaseSchema is used.
        If Not IsSchemaInitialized Then

            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaResponsaveis", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection must exist before any TableColumn below is added to it.
            schema.Columns = New TableSchema.TableColumnCollection()
            ' Sets the owner schema for the table, alongside the table name given to the Table
            ' constructor.
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKContaGerenciaResponsavel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Index 0 is the identity key. It is AutoIncrement and not nullable, so inserts leave
            ' its value to the database, and Update relies on it to pick the row to write.
            colvarPKContaGerenciaResponsavel.ColumnName = "PK_ContaGerenciaResponsavel"
            colvarPKContaGerenciaResponsavel.DataType = DbType.Int32
            ' Every non-string column in this schema uses MaxLength 0; only the AnsiString columns
            ' carry a length.
            colvarPKContaGerenciaResponsavel.MaxLength = 0
            colvarPKContaGerenciaResponsavel.AutoIncrement = True
            colvarPKContaGerenciaResponsavel.IsNullable = False
            colvarPKContaGerenciaResponsavel.IsPrimaryKey = True
            colvarPKContaGerenciaResponsavel.IsForeignKey = False
            colvarPKContaGerenciaResponsavel.IsReadOnly = False

            ' The order of Add calls is the index order, so this column sits at position 0.
            schema.Columns.Add(colvarPKContaGerenciaResponsavel)

            ' Index 1. It is declared nullable with IsForeignKey False, so the schema records no
            ' relation to another table for it.
            Dim colvarFKContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKContaGerencia.ColumnName = "FK_ContaGerencia"
            colvarFKContaGerencia.DataType = DbType.Int32
            colvarFKContaGerencia.MaxLength = 0
            colvarFKContaGerencia.AutoIncrement = False
            colvarFKContaGerencia.IsNullable = True
            colvarFKContaGerencia.IsPrimaryKey = False
            colvarFKContaGerencia.IsForeignKey = False
            colvarFKContaGerencia.IsReadOnly = False

            schema.Columns.Add(colvarFKContaGerencia)

            ' Index 2 holds non-Unicode text of up to 255 characters. The same pattern, with
            ' lengths 255, 100 or 50, repeats for the other AnsiString columns.
            Dim colvarCargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCargo.ColumnName = "Cargo"
            colvarCargo.DataType = DbType.AnsiString
            colvarCargo.MaxLength = 255
            colvarCargo.AutoIncrement = False
            colvarCargo.IsNullable = True
            colvarCargo.IsPrimaryKey = False
            colvarCargo.IsForeignKey = False
            colvarCargo.IsReadOnly = False

            schema.Columns.Add(colvarCargo)

            ' Index 3. It and Morada at index 4 share the 255-character limit.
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

            ' Indexes 5 and 6 are stored as strings of up to 50 characters rather than numbers, so
            ' a leading zero is kept as typed.
            Dim colvarCodigoPostal4Digitos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPostal4Digitos.ColumnName = "CodigoPostal4Digitos"
            colvarCodigoPostal4Digitos.DataType = DbType.AnsiString
            colvarCodigoPostal4Digitos.MaxLength = 50
            colvarCodigoPostal4Digitos.AutoIncrement = False
            colvarCodigoPostal4Digitos.IsNullable = True
            colvarCodigoPostal4Digitos.IsPrimaryKey = False
            colvarCodigoPostal4Digitos.IsForeignKey = False
            colvarCodigoPostal4Digitos.IsReadOnly = False

            schema.Columns.Add(colvarCodigoPostal4Digitos)

            Dim colvarCodigoPostal3Digitos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPostal3Digitos.ColumnName = "CodigoPostal3Digitos"
            colvarCodigoPostal3Digitos.DataType = DbType.AnsiString
            colvarCodigoPostal3Digitos.MaxLength = 50
            colvarCodigoPostal3Digitos.AutoIncrement = False
            colvarCodigoPostal3Digitos.IsNullable = True
            colvarCodigoPostal3Digitos.IsPrimaryKey = False
            colvarCodigoPostal3Digitos.IsForeignKey = False
            colvarCodigoPostal3Digitos.IsReadOnly = False

            schema.Columns.Add(colvarCodigoPostal3Digitos)

            ' Index 7, up to 255 characters of text.
            Dim colvarCodigoPostalLocalidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPostalLocalidade.ColumnName = "CodigoPostalLocalidade"
            colvarCodigoPostalLocalidade.DataType = DbType.AnsiString
            colvarCodigoPostalLocalidade.MaxLength = 255
            colvarCodigoPostalLocalidade.AutoIncrement = False
            colvarCodigoPostalLocalidade.IsNullable = True
            colvarCodigoPostalLocalidade.IsPrimaryKey = False
            colvarCodigoPostalLocalidade.IsForeignKey = False
            colvarCodigoPostalLocalidade.IsReadOnly = False

            schema.Columns.Add(colvarCodigoPostalLocalidade)

            ' Index 8 is free text of up to 50 characters; this class enforces no set of allowed
            ' values.
            Dim colvarSexo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSexo.ColumnName = "Sexo"
            colvarSexo.DataType = DbType.AnsiString
            colvarSexo.MaxLength = 50
            colvarSexo.AutoIncrement = False
            colvarSexo.IsNullable = True
            colvarSexo.IsPrimaryKey = False
            colvarSexo.IsForeignKey = False
            colvarSexo.IsReadOnly = False

            schema.Columns.Add(colvarSexo)

            ' Index 9 is the only 100-character string column.
            Dim colvarContato As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContato.ColumnName = "Contato"
            colvarContato.DataType = DbType.AnsiString
            colvarContato.MaxLength = 100
            colvarContato.AutoIncrement = False
            colvarContato.IsNullable = True
            colvarContato.IsPrimaryKey = False
            colvarContato.IsForeignKey = False
            colvarContato.IsReadOnly = False

            schema.Columns.Add(colvarContato)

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

            ' Index 11. MaxLength here is schema metadata only; the Email property setter passes
            ' values through without checking the length.
            Dim colvarEmail As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarEmail.ColumnName = "Email"
            colvarEmail.DataType = DbType.AnsiString
            colvarEmail.MaxLength = 50
            colvarEmail.AutoIncrement = False
            colvarEmail.IsNullable = True
            colvarEmail.IsPrimaryKey = False
            colvarEmail.IsForeignKey = False
            colvarEmail.IsReadOnly = False

            schema.Columns.Add(colvarEmail)

            ' Index 12 is a nullable DateTime, as is index 13 below. Both read back as 1900-01-01
            ' when null.
            Dim colvarInicioFuncoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarInicioFuncoes.ColumnName = "InicioFuncoes"
            colvarInicioFuncoes.DataType = DbType.DateTime
            colvarInicioFuncoes.MaxLength = 0
            colvarInicioFuncoes.AutoIncrement = False
            colvarInicioFuncoes.IsNullable = True
            colvarInicioFuncoes.IsPrimaryKey = False
            colvarInicioFuncoes.IsForeignKey = False
            colvarInicioFuncoes.IsReadOnly = False

            schema.Columns.Add(colvarInicioFuncoes)

            Dim colvarTermoFuncoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTermoFuncoes.ColumnName = "TermoFuncoes"
            colvarTermoFuncoes.DataType = DbType.DateTime
            colvarTermoFuncoes.MaxLength = 0
            colvarTermoFuncoes.AutoIncrement = False
            colvarTermoFuncoes.IsNullable = True
            colvarTermoFuncoes.IsPrimaryKey = False
            colvarTermoFuncoes.IsForeignKey = False
            colvarTermoFuncoes.IsReadOnly = False

            schema.Columns.Add(colvarTermoFuncoes)

            ' Index 14 is a nullable Int32, and its property returns 0 when the column is null.
            Dim colvarTipoCargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarTipoCargo.ColumnName = "TipoCargo"
            colvarTipoCargo.DataType = DbType.Int32
            colvarTipoCargo.MaxLength = 0
            colvarTipoCargo.AutoIncrement = False
            colvarTipoCargo.IsNullable = True
            colvarTipoCargo.IsPrimaryKey = False
            colvarTipoCargo.IsForeignKey = False
            colvarTipoCargo.IsReadOnly = False

            schema.Columns.Add(colvarTipoCargo)

            ' Indexes 15 to 18 are the created and modified columns. Insert and Update below set
            ' them from their arguments like any other field.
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

            ' Index 19 is a nullable Boolean that is reported as False when null.
            Dim colvarSubscreve As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarSubscreve.ColumnName = "Subscreve"
            colvarSubscreve.DataType = DbType.Boolean
            colvarSubscreve.MaxLength = 0
            colvarSubscreve.AutoIncrement = False
            colvarSubscreve.IsNullable = True
            colvarSubscreve.IsPrimaryKey = False
            colvarSubscreve.IsForeignKey = False
            colvarSubscreve.IsReadOnly = False

            schema.Columns.Add(colvarSubscreve)

            ' Index 20 is the last column. Its name starts with Fk_, in a different case from
            ' FK_ContaGerencia, and the Columns structure must use this exact spelling.
            Dim colvarFkContaGerenciaTipoResponsabilidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkContaGerenciaTipoResponsabilidade.ColumnName = "Fk_ContaGerenciaTipoResponsabilidade"
            colvarFkContaGerenciaTipoResponsabilidade.DataType = DbType.Int32
            colvarFkContaGerenciaTipoResponsabilidade.MaxLength = 0
            colvarFkContaGerenciaTipoResponsabilidade.AutoIncrement = False
            colvarFkContaGerenciaTipoResponsabilidade.IsNullable = True
            colvarFkContaGerenciaTipoResponsabilidade.IsPrimaryKey = False
            colvarFkContaGerenciaTipoResponsabilidade.IsForeignKey = False
            colvarFkContaGerenciaTipoResponsabilidade.IsReadOnly = False

            schema.Columns.Add(colvarFkContaGerenciaTipoResponsabilidade)

            ' BaseSchema is assigned only after all 21 columns have been added. The Schema
            ' property checks this field for Nothing to decide whether to build.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaResponsaveis", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Returns a SubSonic Query bound to this table. Going through Schema guarantees the schema is
    ''' built even if no instance exists yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Properties"


    ''' <summary>
    ''' The key is read and written as a plain Integer because the column is not nullable. Update
    ''' sets it to choose which row gets written.
    ''' </summary>
    <XmlAttribute("PK_ContaGerenciaResponsavel")> _
    Public Property PK_ContaGerenciaResponsavel As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaResponsavel)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_ContaGerenciaResponsavel, value)
        End Set
    End Property

    <XmlAttribute("FK_ContaGerencia")> _
    Public Property FK_ContaGerencia As Integer
        Get
            ' Reads the column as a nullable Integer and returns Nothing on null, which for an
            ' Integer is 0. A row whose FK_ContaGerencia is null and a row holding 0 both read as
            ' 0 here, so callers must check FK_ContaGerenciaHasValue to tell them apart.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return Nothing
            End If
        End Get
        Set(value As Integer)
            ' The setter always stores a non-null value. To store null, set
            ' FK_ContaGerenciaHasValue to False after assigning this property, because any later
            ' assignment makes the column non-null again.
            SetColumnValue(Columns.FK_ContaGerencia, value)
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML, so serialized output carries only the value property and loses the
    ''' difference between null and zero.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ContaGerenciaHasValue As Boolean
        Get
            ' Reads the raw nullable value, not the sentinel from FK_ContaGerencia, so this is the
            ' only reliable null test.
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ContaGerencia)
            ' False clears the column to null, whatever it held.
            If Not value Then
                SetColumnValue(Columns.FK_ContaGerencia, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.FK_ContaGerencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Cargo")> _
    Public Property Cargo As String
        Get
            ' String columns pass straight through, with no sentinel and no HasValue companion,
            ' unlike the nullable value-type columns.
            Return GetColumnValue(Of String)(Columns.Cargo)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Cargo, value)
        End Set
    End Property

    <XmlAttribute("Nome")> _
    Public Property Nome As String
        Get
            Return GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("Morada")> _
    Public Property Morada As String
        Get
            Return GetColumnValue(Of String)(Columns.Morada)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Morada, value)
        End Set
    End Property

    <XmlAttribute("CodigoPostal4Digitos")> _
    Public Property CodigoPostal4Digitos As String
        Get
            ' This postal code part is passed through as text, unchanged by the property.
            Return GetColumnValue(Of String)(Columns.CodigoPostal4Digitos)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CodigoPostal4Digitos, value)
        End Set
    End Property

    <XmlAttribute("CodigoPostal3Digitos")> _
    Public Property CodigoPostal3Digitos As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPostal3Digitos)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CodigoPostal3Digitos, value)
        End Set
    End Property

    <XmlAttribute("CodigoPostalLocalidade")> _
    Public Property CodigoPostalLocalidade As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPostalLocalidade)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CodigoPostalLocalidade, value)
        End Set
    End Property

    <XmlAttribute("Sexo")> _
    Public Property Sexo As String
        Get
            ' No validation on the way in or out; the value goes straight to the column by name.
            Return GetColumnValue(Of String)(Columns.Sexo)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Sexo, value)
        End Set
    End Property

    <XmlAttribute("Contato")> _
    Public Property Contato As String
        Get
            Return GetColumnValue(Of String)(Columns.Contato)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Contato, value)
        End Set
    End Property

    <XmlAttribute("Fax")> _
    Public Property Fax As String
        Get
            Return GetColumnValue(Of String)(Columns.Fax)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Fax, value)
        End Set
    End Property

    <XmlAttribute("Email")> _
    Public Property Email As String
        Get
            Return GetColumnValue(Of String)(Columns.Email)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Email, value)
        End Set
    End Property

    <XmlAttribute("InicioFuncoes")> _
    Public Property InicioFuncoes As Date
        Get
            ' A null date reads as 1900-01-01. A row with no start date returns 1900-01-01 here
            ' and False from InicioFuncoesHasValue. A row that really holds 1900-01-01 returns the
            ' same date but True.
            Dim temp As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.InicioFuncoes)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New Date(1900, 1, 1)
            End If
        End Get
        Set(value As Date)
            ' Any assigned Date, including 1900-01-01, is stored as a value, not as null.
            SetColumnValue(Columns.InicioFuncoes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InicioFuncoesHasValue As Boolean
        Get
            ' Reads the raw nullable column, so it tells a real 1900-01-01 apart from null.
            Return GetColumnValue(Of Nullable(Of Date))(Columns.InicioFuncoes).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.InicioFuncoes)
            If Not value Then
                SetColumnValue(Columns.InicioFuncoes, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                ' Writes the same 1900-01-01 that the getter reports for null, so turning the flag
                ' on for an empty column leaves InicioFuncoes reading the same date.
                SetColumnValue(Columns.InicioFuncoes, #1/1/1900#)
            End If
        End Set
    End Property

    <XmlAttribute("TermoFuncoes")> _
    Public Property TermoFuncoes As Date
        Get
            ' Follows the same null-to-1900-01-01 rule as InicioFuncoes.
            Dim temp As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.TermoFuncoes)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New Date(1900, 1, 1)
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.TermoFuncoes, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property TermoFuncoesHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Date))(Columns.TermoFuncoes).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.TermoFuncoes)
            If Not value Then
                SetColumnValue(Columns.TermoFuncoes, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                ' Uses the same 1900-01-01 fill value as the getter, applied only when the column
                ' is null.
                SetColumnValue(Columns.TermoFuncoes, #1/1/1900#)
            End If
        End Set
    End Property

    <XmlAttribute("TipoCargo")> _
    Public Property TipoCargo As Integer
        Get
            ' Null reads as 0, which cannot be told apart from a stored 0 without
            ' TipoCargoHasValue.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCargo)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return Nothing
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.TipoCargo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property TipoCargoHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCargo).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.TipoCargo)
            If Not value Then
                SetColumnValue(Columns.TipoCargo, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                ' Writes 0 only when the column is currently null; an existing value is kept.
                SetColumnValue(Columns.TipoCargo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            ' Null reads as 1900-01-01. Insert always assigns this property from varCreatedOn, so
            ' rows written there have a non-null CreatedOn.
            Dim temp As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New Date(1900, 1, 1)
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.CreatedOn, #1/1/1900#)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' A plain string column that Insert and Update assign from their arguments like any
            ' other field.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            ' Follows the same null-to-1900-01-01 rule as the other date columns.
            Dim temp As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New Date(1900, 1, 1)
            End If
        End Get
        Set(value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("Subscreve")> _
    Public Property Subscreve As Boolean
        Get
            ' Null reads as False, so a null column and a stored False look the same unless
            ' SubscreveHasValue is checked.
            Dim temp As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Subscreve)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.Subscreve, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property SubscreveHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Boolean))(Columns.Subscreve).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Subscreve)
            If Not value Then
                SetColumnValue(Columns.Subscreve, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                ' Turning the flag on for a null column stores False, which matches what the
                ' getter already reported.
                SetColumnValue(Columns.Subscreve, False)
            End If
        End Set
    End Property

    <XmlAttribute("Fk_ContaGerenciaTipoResponsabilidade")> _
    Public Property Fk_ContaGerenciaTipoResponsabilidade As Integer
        Get
            ' Null reads as 0, the same as FK_ContaGerencia; use the HasValue companion below to
            ' tell a null from a stored 0.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ContaGerenciaTipoResponsabilidade)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return Nothing
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_ContaGerenciaTipoResponsabilidade, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_ContaGerenciaTipoResponsabilidadeHasValue As Boolean
        Get
            Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ContaGerenciaTipoResponsabilidade).HasValue
        End Get
        Set(value As Boolean)
            Dim tempVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ContaGerenciaTipoResponsabilidade)
            If Not value Then
                SetColumnValue(Columns.Fk_ContaGerenciaTipoResponsabilidade, Nothing)
            ElseIf value And Not tempVal.HasValue Then
                ' Writes 0 only when the column is currently null.
                SetColumnValue(Columns.Fk_ContaGerenciaTipoResponsabilidade, 0)
            End If
        End Set
    End Property


#End Region

#Region "Methods"


    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_ContaGerencia As Integer, varCargo As String, varNome As String, varMorada As String, varCodigoPostal4Digitos As String, varCodigoPostal3Digitos As String, varCodigoPostalLocalidade As String, varSexo As String, varContato As String, varFax As String, varEmail As String, varInicioFuncoes As Date, varTermoFuncoes As Date, varTipoCargo As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varSubscreve As Boolean, varFk_ContaGerenciaTipoResponsabilidade As Integer)
        ' A new instance is marked new, so Save inserts it. The key is never assigned because the
        ' column is auto-increment.
        Dim item As New M_ContaGerenciaResponsaveis()

        ' Every property is assigned, and the value-typed setters never store null, so a row
        ' written here has no null integer, date or boolean column. For example, passing 0 for
        ' varTipoCargo stores 0, not null.
        item.FK_ContaGerencia = varFK_ContaGerencia

        item.Cargo = varCargo

        item.Nome = varNome

        item.Morada = varMorada

        item.CodigoPostal4Digitos = varCodigoPostal4Digitos

        item.CodigoPostal3Digitos = varCodigoPostal3Digitos

        item.CodigoPostalLocalidade = varCodigoPostalLocalidade

        item.Sexo = varSexo

        item.Contato = varContato

        item.Fax = varFax

        item.Email = varEmail

        item.InicioFuncoes = varInicioFuncoes

        item.TermoFuncoes = varTermoFuncoes

        item.TipoCargo = varTipoCargo

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Subscreve = varSubscreve

        item.Fk_ContaGerenciaTipoResponsabilidade = varFk_ContaGerenciaTipoResponsabilidade

        ' Outside a web request HttpContext.Current is Nothing, so the name comes from the thread
        ' principal instead. Either way, the identity name is passed to Save.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_ContaGerenciaResponsavel As Integer, varFK_ContaGerencia As Integer, varCargo As String, varNome As String, varMorada As String, varCodigoPostal4Digitos As String, varCodigoPostal3Digitos As String, varCodigoPostalLocalidade As String, varSexo As String, varContato As String, varFax As String, varEmail As String, varInicioFuncoes As Date, varTermoFuncoes As Date, varTipoCargo As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varSubscreve As Boolean, varFk_ContaGerenciaTipoResponsabilidade As Integer)
        ' Builds a fresh instance instead of loading the existing row, so the arguments replace
        ' every column, including CreatedOn and CreatedBy. Any column that should stay the same
        ' must be passed with its current value.
        Dim item As New M_ContaGerenciaResponsaveis()

        ' This key identifies which existing row the save writes.
        item.PK_ContaGerenciaResponsavel = varPK_ContaGerenciaResponsavel

        item.FK_ContaGerencia = varFK_ContaGerencia

        item.Cargo = varCargo

        item.Nome = varNome

        item.Morada = varMorada

        item.CodigoPostal4Digitos = varCodigoPostal4Digitos

        item.CodigoPostal3Digitos = varCodigoPostal3Digitos

        item.CodigoPostalLocalidade = varCodigoPostalLocalidade

        item.Sexo = varSexo

        item.Contato = varContato

        item.Fax = varFax

        item.Email = varEmail

        item.InicioFuncoes = varInicioFuncoes

        item.TermoFuncoes = varTermoFuncoes

        item.TipoCargo = varTipoCargo

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Subscreve = varSubscreve

        item.Fk_ContaGerenciaTipoResponsabilidade = varFk_ContaGerenciaTipoResponsabilidade

        ' Overrides the new state set by the constructor, so Save updates the row keyed by
        ' varPK_ContaGerenciaResponsavel instead of inserting one.
        item.IsNew = False
        ' Chooses the user name the same way as Insert: the web user when a request is active,
        ' otherwise the thread principal.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"



    ''' <summary>
    ''' The typed column accessors index Schema.Columns by position, matching the Add order in
    ''' GetTableSchema; position 0 is the key.
    ''' </summary>
    Public Shared ReadOnly Property PK_ContaGerenciaResponsavelColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Position 1, the second column added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property FK_ContaGerenciaColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CargoColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property MoradaColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Positions 5 and 6 are the two postal code columns, in the order they were added.
    ''' </summary>
    Public Shared ReadOnly Property CodigoPostal4DigitosColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPostal3DigitosColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPostalLocalidadeColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property SexoColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ContatoColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FaxColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property EmailColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Positions 12 and 13 are the two date columns. If GetTableSchema is reordered, these return a
    ''' different column without any error.
    ''' </summary>
    Public Shared ReadOnly Property InicioFuncoesColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property TermoFuncoesColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    ''' <summary>
    ''' Position 14 is the last column before the four created and modified columns at 15 to 18.
    ''' </summary>
    Public Shared ReadOnly Property TipoCargoColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property SubscreveColumn As TableSchema.TableColumn
        Get
            ' Position 19, the Boolean column.
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_ContaGerenciaTipoResponsabilidadeColumn As TableSchema.TableColumn
        Get
            ' Position 20 is the last column added. A new column in GetTableSchema needs a
            ' matching accessor at position 21.
            Return Schema.Columns(20)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' These name values are the keys used by every property getter and setter. Each must equal the
    ''' ColumnName given in GetTableSchema exactly, or lookups by that name will not match the
    ''' schema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A VB Structure must declare at least one instance variable. Every other member here is
        ''' Shared, so this field meets that requirement.
        ''' </summary>
        Dim x As Integer

        ''' <summary>
        ''' Each string below is passed to GetColumnValue and SetColumnValue as the column
        ''' identifier.
        ''' </summary>
        Public Shared PK_ContaGerenciaResponsavel As String = "PK_ContaGerenciaResponsavel"

        Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"

        Public Shared Cargo As String = "Cargo"

        Public Shared Nome As String = "Nome"

        Public Shared Morada As String = "Morada"

        Public Shared CodigoPostal4Digitos As String = "CodigoPostal4Digitos"

        Public Shared CodigoPostal3Digitos As String = "CodigoPostal3Digitos"

        Public Shared CodigoPostalLocalidade As String = "CodigoPostalLocalidade"

        Public Shared Sexo As String = "Sexo"

        Public Shared Contato As String = "Contato"

        Public Shared Fax As String = "Fax"

        Public Shared Email As String = "Email"

        Public Shared InicioFuncoes As String = "InicioFuncoes"

        Public Shared TermoFuncoes As String = "TermoFuncoes"

        Public Shared TipoCargo As String = "TipoCargo"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

        Public Shared Subscreve As String = "Subscreve"

        ''' <summary>
        ''' Spelled with a lower-case k, matching the ColumnName in GetTableSchema exactly.
        ''' </summary>
        Public Shared Fk_ContaGerenciaTipoResponsabilidade As String = "Fk_ContaGerenciaTipoResponsabilidade"

    End Structure

#End Region

End Class
End Namespace
