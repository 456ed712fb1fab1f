' Maps one row of the dbo table D_ExpIGEEFE_RecBancariaLOG onto a SubSonic ActiveRecord object.
' The table schema is built once in GetTableSchema, stored in BaseSchema and registered with the
' "SubSonicProviderContabilidade" provider. Constructors, Schema, CreateQuery and the typed column
' accessors all rely on that schema. Each property reads and writes the record's values through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Nullable columns
' surface as plain values with a fallback, plus a companion HasValue property. The shared Insert
' and Update methods fill a fresh instance from arguments and save it under the current user's
' name.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic.Sugar
Imports System.Web
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' One instance holds one row. Serializable and the XmlAttribute or XmlIgnore marks on the
    ''' properties control how an instance is serialized, while the base class supplies loading,
    ''' saving and dirty tracking.
    ''' </summary>
    <Serializable()> _
    Public Class D_ExpIGEEFE_RecBancariaLOG
        Inherits ActiveRecord(Of D_ExpIGEEFE_RecBancariaLOG)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds the schema before anything else, because applying defaults and later saves work
        ''' against the table description. SetDefaults fills initial values, and MarkNew flags the
        ''' object so that Save inserts a row rather than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one skips SetDefaults entirely. Passing True
        ''' applies ForceDefaults instead, and passing False leaves every column unset. Either way
        ''' the object is marked new, so Save inserts.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin wrapper so the constructors share one call for applying the base class defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID. MarkNew is not called, so whether the
        ''' object counts as new or existing after a failed lookup depends on LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column and value rather than by key, for example ("NomeFicheiro",
        ''' someName). columnName must be one of the names in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Only delegates to GetTableSchema, whose IsSchemaInitialized guard makes repeated calls
        ''' from every constructor do no extra work after the first.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily builds the schema on first access, so shared members such as CreateQuery and the
        ''' typed columns work before any instance exists.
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
        ''' Runs the body only when the schema is not yet initialized, so the table and its provider
        ''' registration are set up once. The order of the Columns.Add calls below fixes each
        ''' column's index, and the typed column accessors depend on those indexes (0 to 16).
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ExpIGEEFE_RecBancariaLOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Starts from an empty collection, so only the columns added below are known to
                ' queries and saves.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                ' Queries built from this schema address the table under the dbo schema.
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKExpIGEEFERecBancariaLOG As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' This is the identity key: AutoIncrement and IsPrimaryKey are both set. Insert
                ' never assigns it, because the database generates the value. Update uses it to
                ' pick the row to overwrite.
                colvarPKExpIGEEFERecBancariaLOG.ColumnName = "PK_ExpIGEEFE_RecBancariaLOG"
                colvarPKExpIGEEFERecBancariaLOG.DataType = DbType.Int32
                colvarPKExpIGEEFERecBancariaLOG.MaxLength = 0
                colvarPKExpIGEEFERecBancariaLOG.AutoIncrement = True
                colvarPKExpIGEEFERecBancariaLOG.IsNullable = False
                colvarPKExpIGEEFERecBancariaLOG.IsPrimaryKey = True
                colvarPKExpIGEEFERecBancariaLOG.IsForeignKey = False
                colvarPKExpIGEEFERecBancariaLOG.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKExpIGEEFERecBancariaLOG)

                ' The column is nullable and IsForeignKey is False, so this schema declares no
                ' relation to another table. The link is only an integer value.
                Dim colvarFkExpIGEEFERecBancaria As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFkExpIGEEFERecBancaria.ColumnName = "Fk_ExpIGEEFE_RecBancaria"
                colvarFkExpIGEEFERecBancaria.DataType = DbType.Int32
                colvarFkExpIGEEFERecBancaria.MaxLength = 0
                colvarFkExpIGEEFERecBancaria.AutoIncrement = False
                colvarFkExpIGEEFERecBancaria.IsNullable = True
                colvarFkExpIGEEFERecBancaria.IsPrimaryKey = False
                colvarFkExpIGEEFERecBancaria.IsForeignKey = False
                colvarFkExpIGEEFERecBancaria.IsReadOnly = False
                schemaTable.Columns.Add(colvarFkExpIGEEFERecBancaria)

                Dim colvarVersaoSoftware As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarVersaoSoftware.ColumnName = "VersaoSoftware"
                ' AnsiString maps to a non-Unicode string of at most 50 characters here. The same
                ' pattern holds for NomeFicheiro and EnderecoIP (50), Utilizador (255) and the
                ' audit "By" columns (250).
                colvarVersaoSoftware.DataType = DbType.AnsiString
                colvarVersaoSoftware.MaxLength = 50
                colvarVersaoSoftware.AutoIncrement = False
                colvarVersaoSoftware.IsNullable = True
                colvarVersaoSoftware.IsPrimaryKey = False
                colvarVersaoSoftware.IsForeignKey = False
                colvarVersaoSoftware.IsReadOnly = False
                schemaTable.Columns.Add(colvarVersaoSoftware)

                Dim colvarRelatorioErros As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarRelatorioErros.ColumnName = "RelatorioErros"
                ' The binary columns RelatorioErros and Ficheiro use Integer.MaxValue as
                ' MaxLength, which marks them as unbounded rather than as fixed-size buffers.
                colvarRelatorioErros.DataType = DbType.Binary
                colvarRelatorioErros.MaxLength = Integer.MaxValue
                colvarRelatorioErros.AutoIncrement = False
                colvarRelatorioErros.IsNullable = True
                colvarRelatorioErros.IsPrimaryKey = False
                colvarRelatorioErros.IsForeignKey = False
                colvarRelatorioErros.IsReadOnly = False
                schemaTable.Columns.Add(colvarRelatorioErros)

                Dim colvarFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFicheiro.ColumnName = "Ficheiro"
                colvarFicheiro.DataType = DbType.Binary
                colvarFicheiro.MaxLength = Integer.MaxValue
                colvarFicheiro.AutoIncrement = False
                colvarFicheiro.IsNullable = True
                colvarFicheiro.IsPrimaryKey = False
                colvarFicheiro.IsForeignKey = False
                colvarFicheiro.IsReadOnly = False
                schemaTable.Columns.Add(colvarFicheiro)

                Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNomeFicheiro.ColumnName = "NomeFicheiro"
                colvarNomeFicheiro.DataType = DbType.AnsiString
                colvarNomeFicheiro.MaxLength = 50
                colvarNomeFicheiro.AutoIncrement = False
                colvarNomeFicheiro.IsNullable = True
                colvarNomeFicheiro.IsPrimaryKey = False
                colvarNomeFicheiro.IsForeignKey = False
                colvarNomeFicheiro.IsReadOnly = False
                schemaTable.Columns.Add(colvarNomeFicheiro)

                Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarEnderecoIP.ColumnName = "EnderecoIP"
                colvarEnderecoIP.DataType = DbType.AnsiString
                colvarEnderecoIP.MaxLength = 50
                colvarEnderecoIP.AutoIncrement = False
                colvarEnderecoIP.IsNullable = True
                colvarEnderecoIP.IsPrimaryKey = False
                colvarEnderecoIP.IsForeignKey = False
                colvarEnderecoIP.IsReadOnly = False
                schemaTable.Columns.Add(colvarEnderecoIP)

                Dim colvarUtilizador As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarUtilizador.ColumnName = "Utilizador"
                colvarUtilizador.DataType = DbType.AnsiString
                colvarUtilizador.MaxLength = 255
                colvarUtilizador.AutoIncrement = False
                colvarUtilizador.IsNullable = True
                colvarUtilizador.IsPrimaryKey = False
                colvarUtilizador.IsForeignKey = False
                colvarUtilizador.IsReadOnly = False
                schemaTable.Columns.Add(colvarUtilizador)

                Dim colvarEnviouFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarEnviouFicheiro.ColumnName = "EnviouFicheiro"
                colvarEnviouFicheiro.DataType = DbType.Boolean
                colvarEnviouFicheiro.MaxLength = 0
                colvarEnviouFicheiro.AutoIncrement = False
                colvarEnviouFicheiro.IsNullable = True
                colvarEnviouFicheiro.IsPrimaryKey = False
                colvarEnviouFicheiro.IsForeignKey = False
                colvarEnviouFicheiro.IsReadOnly = False
                schemaTable.Columns.Add(colvarEnviouFicheiro)

                Dim colvarEnvioComSucesso As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarEnvioComSucesso.ColumnName = "EnvioComSucesso"
                colvarEnvioComSucesso.DataType = DbType.Boolean
                colvarEnvioComSucesso.MaxLength = 0
                colvarEnvioComSucesso.AutoIncrement = False
                colvarEnvioComSucesso.IsNullable = True
                colvarEnvioComSucesso.IsPrimaryKey = False
                colvarEnvioComSucesso.IsForeignKey = False
                colvarEnvioComSucesso.IsReadOnly = False
                schemaTable.Columns.Add(colvarEnvioComSucesso)

                Dim colvarRelatorioEnvioFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarRelatorioEnvioFicheiro.ColumnName = "RelatorioEnvioFicheiro"
                colvarRelatorioEnvioFicheiro.DataType = DbType.AnsiString
                ' Unbounded non-Unicode text, unlike the bounded string columns above.
                colvarRelatorioEnvioFicheiro.MaxLength = Integer.MaxValue
                colvarRelatorioEnvioFicheiro.AutoIncrement = False
                colvarRelatorioEnvioFicheiro.IsNullable = True
                colvarRelatorioEnvioFicheiro.IsPrimaryKey = False
                colvarRelatorioEnvioFicheiro.IsForeignKey = False
                colvarRelatorioEnvioFicheiro.IsReadOnly = False
                schemaTable.Columns.Add(colvarRelatorioEnvioFicheiro)

                ' The six audit columns that follow (created, modified, deleted; date plus user)
                ' are all nullable. Their DateTime properties substitute 1900-01-01 when a value
                ' is null.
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

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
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
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarModifiedBy)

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
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeletedBy)

                ' Storing the finished table in BaseSchema is what Schema returns from then on.
                ' Registering it with the provider lets queries built against the provider resolve
                ' the table by name.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExpIGEEFE_RecBancariaLOG", schemaTable)
            End If
        End Sub

#End Region

#Region "Query Accessor"

        ''' <summary>
        ''' Returns a query bound to this table's schema. Going through Schema ensures the schema
        ''' exists first.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Properties"
        ''' <summary>
        ''' Non-nullable identity value. On a new object it holds whatever the defaults set until
        ''' the database assigns the real key on insert.
        ''' </summary>
        <XmlAttribute("PK_ExpIGEEFE_RecBancariaLOG")>
        Public Property PK_ExpIGEEFE_RecBancariaLOG As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ExpIGEEFE_RecBancariaLOG)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ExpIGEEFE_RecBancariaLOG, value)
            End Set
        End Property
        <XmlAttribute("Fk_ExpIGEEFE_RecBancaria")>
        Public Property Fk_ExpIGEEFE_RecBancaria As Integer
            Get
                ' A null foreign key is reported as 0, so 0 cannot be told apart from a stored
                ' zero. Check Fk_ExpIGEEFE_RecBancariaHasValue when the difference matters.
                Dim nNULLABLEx As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ExpIGEEFE_RecBancaria)
                If Not nNULLABLEx.HasValue Then
                    Return 0
                Else
                    Return nNULLABLEx.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, value)
            End Set
        End Property
        ''' <summary>
        ''' Reports whether the foreign key is non-null. Setting False writes null. Setting True
        ''' writes 0 only when the value is currently null, and leaves an existing value such as 42
        ''' unchanged.
        ''' </summary>
        <XmlIgnore()>
        Public Property Fk_ExpIGEEFE_RecBancariaHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ExpIGEEFE_RecBancaria).HasValue
            End Get
            Set(value As Boolean)
                ' The current value is read first so that a True assignment can tell whether there
                ' is anything to preserve.
                Dim nNULLABLEx As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ExpIGEEFE_RecBancaria)
                If value = False Then
                    SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.Fk_ExpIGEEFE_RecBancaria, 0)
                End If
            End Set
        End Property
        <XmlAttribute("VersaoSoftware")>
        Public Property VersaoSoftware As String
            Get
                Return GetColumnValue(Of String)(Columns.VersaoSoftware)
            End Get
            Set(value As String)
                SetColumnValue(Columns.VersaoSoftware, value)
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored bytes as an array. Its content is whatever the caller saved; the
        ''' class does not interpret it.
        ''' </summary>
        <XmlAttribute("RelatorioErros")>
        Public Property RelatorioErros As Byte()
            Get
                Return GetColumnValue(Of Byte())(Columns.RelatorioErros)
            End Get
            Set(value As Byte())
                SetColumnValue(Columns.RelatorioErros, value)
            End Set
        End Property
        ''' <summary>
        ''' Holds a file's bytes. NomeFicheiro holds a separate name, limited to 50 characters by
        ''' the schema.
        ''' </summary>
        <XmlAttribute("Ficheiro")>
        Public Property Ficheiro As Byte()
            Get
                Return GetColumnValue(Of Byte())(Columns.Ficheiro)
            End Get
            Set(value As Byte())
                SetColumnValue(Columns.Ficheiro, value)
            End Set
        End Property
        <XmlAttribute("NomeFicheiro")>
        Public Property NomeFicheiro As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeFicheiro)
            End Get
            Set(value As String)
                SetColumnValue(Columns.NomeFicheiro, value)
            End Set
        End Property
        <XmlAttribute("EnderecoIP")>
        Public Property EnderecoIP As String
            Get
                Return GetColumnValue(Of String)(Columns.EnderecoIP)
            End Get
            Set(value As String)
                SetColumnValue(Columns.EnderecoIP, value)
            End Set
        End Property
        <XmlAttribute("Utilizador")>
        Public Property Utilizador As String
            Get
                Return GetColumnValue(Of String)(Columns.Utilizador)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Utilizador, value)
            End Set
        End Property
        <XmlAttribute("EnviouFicheiro")>
        Public Property EnviouFicheiro As Boolean
            Get
                ' A null EnviouFicheiro reads as False, the same as a stored False.
                ' EnviouFicheiroHasValue distinguishes the two.
                Dim nNULLABLEx As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro)
                If Not nNULLABLEx.HasValue Then
                    Return False
                Else
                    Return nNULLABLEx.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.EnviouFicheiro, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False clears the column to null. Setting True on a null column stores False, and
        ''' on a non-null column keeps the existing value.
        ''' </summary>
        <XmlIgnore()>
        Public Property EnviouFicheiroHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro).HasValue
            End Get
            Set(value As Boolean)
                Dim nNULLABLEx As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnviouFicheiro)
                If value = False Then
                    SetColumnValue(Columns.EnviouFicheiro, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.EnviouFicheiro, False)
                End If
            End Set
        End Property
        <XmlAttribute("EnvioComSucesso")>
        Public Property EnvioComSucesso As Boolean
            Get
                ' Same null-to-False rule as EnviouFicheiro.
                Dim nNULLABLEx As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)
                If Not nNULLABLEx.HasValue Then
                    Return False
                Else
                    Return nNULLABLEx.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.EnvioComSucesso, value)
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as EnviouFicheiroHasValue: False writes null, True writes False only if the
        ''' column is null.
        ''' </summary>
        <XmlIgnore()>
        Public Property EnvioComSucessoHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso).HasValue
            End Get
            Set(value As Boolean)
                Dim nNULLABLEx As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.EnvioComSucesso)
                If value = False Then
                    SetColumnValue(Columns.EnvioComSucesso, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.EnvioComSucesso, False)
                End If
            End Set
        End Property
        <XmlAttribute("RelatorioEnvioFicheiro")>
        Public Property RelatorioEnvioFicheiro As String
            Get
                Return GetColumnValue(Of String)(Columns.RelatorioEnvioFicheiro)
            End Get
            Set(value As String)
                SetColumnValue(Columns.RelatorioEnvioFicheiro, value)
            End Set
        End Property
        <XmlAttribute("CreatedOn")>
        Public Property CreatedOn As DateTime
            Get
                ' A null CreatedOn is returned as 1900-01-01 instead of raising. The column is
                ' read a second time in the Else branch, and the Nullable result converts to
                ' DateTime because it is known to be non-null there.
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Use this to tell a real 1900-01-01 from a null. Setting True on a null column stores
        ''' 1900-01-01, so the getter returns the same date as before, but the column is no longer
        ''' null.
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set(value As Boolean)
                Dim nNULLABLEx As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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
        ''' Follows the same 1900-01-01 substitution as CreatedOn. Check ModifiedOnHasValue to tell
        ''' a null from a stored date.
        ''' </summary>
        <XmlAttribute("ModifiedOn")>
        Public Property ModifiedOn As DateTime
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set(value As Boolean)
                ' False clears the date. True stores 1900-01-01 only when the column is null, so
                ' an existing modification date survives.
                Dim nNULLABLEx As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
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
        ''' Same null handling as CreatedOn. A row with no deletion date reads as 1900-01-01, not as
        ''' an empty value.
        ''' </summary>
        <XmlAttribute("DeletedOn")>
        Public Property DeletedOn As DateTime
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore()>
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue
            End Get
            Set(value As Boolean)
                ' Same rules as the other HasValue setters: False writes null, True writes
                ' 1900-01-01 only when the column is null.
                Dim nNULLABLEx As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And (Not nNULLABLEx.HasValue) Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property
        <XmlAttribute("DeletedBy")>
        Public Property DeletedBy As String
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Creates and saves a new row from all sixteen non-key values. The key is omitted because
        ''' it is an identity column. The foreign key, the two flags and the three dates are typed
        ''' as Integer, Boolean and DateTime, so this path always writes a concrete value for them
        ''' and can never leave them null.
        ''' </summary>
        Public Shared Sub Insert(varFk_ExpIGEEFE_RecBancaria As Integer, varVersaoSoftware As String, varRelatorioErros As Byte(), varFicheiro As Byte(), varNomeFicheiro As String, varEnderecoIP As String, varUtilizador As String, varEnviouFicheiro As Boolean, varEnvioComSucesso As Boolean, varRelatorioEnvioFicheiro As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the object new, so the Save
            ' below inserts.
            Dim item As New D_ExpIGEEFE_RecBancariaLOG()

            item.Fk_ExpIGEEFE_RecBancaria = varFk_ExpIGEEFE_RecBancaria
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
            ' Outside a web request HttpContext.Current is Nothing. In that case the name comes
            ' from the thread's current principal, so the method can run from non-web callers too.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites the row identified by varPK_ExpIGEEFE_RecBancariaLOG with the given values.
        ''' The existing row is never loaded, so every column takes the argument value. For example,
        ''' passing DateTime values for the deleted fields writes them even if the row had none.
        ''' </summary>
        Public Shared Sub Update(varPK_ExpIGEEFE_RecBancariaLOG As Integer, varFk_ExpIGEEFE_RecBancaria As Integer, varVersaoSoftware As String, varRelatorioErros As Byte(), varFicheiro As Byte(), varNomeFicheiro As String, varEnderecoIP As String, varUtilizador As String, varEnviouFicheiro As Boolean, varEnvioComSucesso As Boolean, varRelatorioEnvioFicheiro As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
            Dim item As New D_ExpIGEEFE_RecBancariaLOG()

            item.PK_ExpIGEEFE_RecBancariaLOG = varPK_ExpIGEEFE_RecBancariaLOG
            item.Fk_ExpIGEEFE_RecBancaria = varFk_ExpIGEEFE_RecBancaria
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
            ' Clearing IsNew makes Save issue an update keyed on the primary key instead of an
            ' insert. Without this line the constructor's MarkNew would cause a second row to be
            ' inserted.
            item.IsNew = False
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Returns the column by index, so index 0 must stay the key column added first in
        ''' GetTableSchema. The same applies to each accessor below: reordering the Add calls there
        ''' would silently return the wrong column.
        ''' </summary>
        Public Shared ReadOnly Property PK_ExpIGEEFE_RecBancariaLOGColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 matches the second Add in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property Fk_ExpIGEEFE_RecBancariaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property VersaoSoftwareColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        ''' <summary>
        ''' Index 3, the first of the two binary columns.
        ''' </summary>
        Public Shared ReadOnly Property RelatorioErrosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property FicheiroColumn() As TableSchema.TableColumn
            Get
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

        ''' <summary>
        ''' Indexes 8 and 9 are the two Boolean columns, in the order they were added.
        ''' </summary>
        Public Shared ReadOnly Property EnviouFicheiroColumn() As TableSchema.TableColumn
            Get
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
                Return Schema.Columns(10)
            End Get
        End Property

        ''' <summary>
        ''' Indexes 11 to 16 are the audit columns, in the created, modified, deleted order of
        ''' GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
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
                Return Schema.Columns(16)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names used as keys by every property, by the HasValue helpers and by
        ''' LoadByParam callers. The instance field x is there because a Visual Basic structure must
        ''' declare at least one instance member; it is otherwise unused.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer

            ''' <summary>
            ''' Each string must equal the ColumnName given in GetTableSchema. The properties look
            ''' values up by these names, so a mismatch would read and write a column the schema
            ''' does not contain.
            ''' </summary>
            Public Shared PK_ExpIGEEFE_RecBancariaLOG As String = "PK_ExpIGEEFE_RecBancariaLOG"
            Public Shared Fk_ExpIGEEFE_RecBancaria As String = "Fk_ExpIGEEFE_RecBancaria"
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
