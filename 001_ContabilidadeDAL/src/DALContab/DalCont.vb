' Maps the log table to an active-record class on a SubSonic provider, and adds a collection type
' with an in-memory filter for a different record class. Each constructor first builds or reuses
' the shared table schema, then either applies defaults and marks the record new, or loads an
' existing row by key or by one column value. The typed properties read and write column values
' through the base class using the names in the Columns structure, while the indexed column
' accessors depend on the order in which GetTableSchema adds the columns. The shared Insert and
' Update methods fill a fresh record from their arguments and save it under the current user's
' name. The collection's Filter removes the items that fail its equality conditions and works on
' the list itself.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

    '''<summary>
    '''This is an ActiveRecord class which wraps the D_PortalBASE_LOG table.
    '''</summary>
    <System.Serializable()> _
    Public Class D_PortalBASE_LOG
        Inherits SubSonic.ActiveRecord(Of D_PortalBASE_LOG)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Default constructor for a new, unsaved record. The schema must exist before defaults can
        ''' be applied, so SetSQLProps runs first, and MarkNew comes last so that a later Save
        ''' inserts a row rather than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, no defaults are applied at all, not even the ones
        ''' InitSetDefaults would set. When it is True, ForceDefaults is used instead of the base
        ''' SetDefaults. In both cases the record ends up marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ' Runs only on the True branch. The False branch goes straight to MarkNew and
                ' leaves every column unset.
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Thin private wrapper, so the constructors that create and the ones that load share the
        ''' same call. In the loading constructors it runs before the load, whose values then
        ''' replace the defaults.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults
        End Sub

        ''' <summary>
        ''' Loads an existing row by its primary key value, such as a PK_PortalBASE_LOG number. The
        ''' defaults are set first and are then overwritten by whatever the load reads. Unlike the
        ''' first two constructors, there is no MarkNew call here.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching one column against a value, for example Columns.Tipo with a
        ''' string. The name should be one of the Columns constants so that it matches a column
        ''' defined in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub

        ''' <summary>
        ''' Entry point called by every constructor and by the Schema property. It only delegates to
        ''' GetTableSchema, whose guard makes repeated calls cost just a flag check.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema Accessor"
        ''' <summary>
        ''' Lazy accessor. If BaseSchema has not been set yet, it builds the schema here, so shared
        ''' members such as CreateQuery and the typed column properties work before any instance has
        ''' been created.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As SubSonic.TableSchema.Table

            Get
                ' BaseSchema is set at the end of GetTableSchema. Checking it here means the
                ' schema is built at most once on this path as well.
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return BaseSchema
            End Get

        End Property

        Private Shared Sub GetTableSchema()
            ' Guard so that the column list is built and registered with the provider only once.
            ' Without it, every constructor would rebuild the schema and add it to the provider
            ' again.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_PortalBASE_LOG", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_PortalBASE_LOG As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_PortalBASE_LOG.ColumnName = "PK_PortalBASE_LOG"
                colvarPK_PortalBASE_LOG.DataType = DbType.Int32
                colvarPK_PortalBASE_LOG.MaxLength = 0
                colvarPK_PortalBASE_LOG.AutoIncrement = True
                colvarPK_PortalBASE_LOG.IsNullable = False
                colvarPK_PortalBASE_LOG.IsPrimaryKey = True
                colvarPK_PortalBASE_LOG.IsForeignKey = False
                colvarPK_PortalBASE_LOG.IsReadOnly = False
                schema.Columns.Add(colvarPK_PortalBASE_LOG)

                Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                ' AnoEconomico and Mes are nullable integers. This is why their properties come
                ' paired with HasValue properties further down.
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                schema.Columns.Add(colvarAnoEconomico)

                Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarMes.ColumnName = "Mes"
                colvarMes.DataType = DbType.Int32
                colvarMes.MaxLength = 0
                colvarMes.AutoIncrement = False
                colvarMes.IsNullable = True
                colvarMes.IsPrimaryKey = False
                colvarMes.IsForeignKey = False
                colvarMes.IsReadOnly = False
                schema.Columns.Add(colvarMes)

                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                ' AnsiString maps to non-Unicode text. Tipo and VersaoSoftware are each declared
                ' with a length of 50.
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 50
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                schema.Columns.Add(colvarTipo)

                Dim colvarVersaoSoftware As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarVersaoSoftware.ColumnName = "VersaoSoftware"
                colvarVersaoSoftware.DataType = DbType.AnsiString
                colvarVersaoSoftware.MaxLength = 50
                colvarVersaoSoftware.AutoIncrement = False
                colvarVersaoSoftware.IsNullable = True
                colvarVersaoSoftware.IsPrimaryKey = False
                colvarVersaoSoftware.IsForeignKey = False
                colvarVersaoSoftware.IsReadOnly = False
                schema.Columns.Add(colvarVersaoSoftware)

                Dim colvarErros As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarErros.ColumnName = "Erros"
                colvarErros.DataType = DbType.AnsiString
                ' Integer.MaxValue is the length given to the long text columns Erros and
                ' IdsRegisto and to the binary Ficheiro, so no practical size limit is declared
                ' for them.
                colvarErros.MaxLength = Integer.MaxValue
                colvarErros.AutoIncrement = False
                colvarErros.IsNullable = True
                colvarErros.IsPrimaryKey = False
                colvarErros.IsForeignKey = False
                colvarErros.IsReadOnly = False
                schema.Columns.Add(colvarErros)

                Dim colvarFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFicheiro.ColumnName = "Ficheiro"
                ' Binary content is held as a byte array, next to NomeFicheiro, which is text of
                ' length 255.
                colvarFicheiro.DataType = DbType.Binary
                colvarFicheiro.MaxLength = Integer.MaxValue
                colvarFicheiro.AutoIncrement = False
                colvarFicheiro.IsNullable = True
                colvarFicheiro.IsPrimaryKey = False
                colvarFicheiro.IsForeignKey = False
                colvarFicheiro.IsReadOnly = False
                schema.Columns.Add(colvarFicheiro)

                Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNomeFicheiro.ColumnName = "NomeFicheiro"
                colvarNomeFicheiro.DataType = DbType.AnsiString
                colvarNomeFicheiro.MaxLength = 255
                colvarNomeFicheiro.AutoIncrement = False
                colvarNomeFicheiro.IsNullable = True
                colvarNomeFicheiro.IsPrimaryKey = False
                colvarNomeFicheiro.IsForeignKey = False
                colvarNomeFicheiro.IsReadOnly = False
                schema.Columns.Add(colvarNomeFicheiro)

                Dim colvarEnderecoIP As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarEnderecoIP.ColumnName = "EnderecoIP"
                colvarEnderecoIP.DataType = DbType.AnsiString
                colvarEnderecoIP.MaxLength = 255
                colvarEnderecoIP.AutoIncrement = False
                colvarEnderecoIP.IsNullable = True
                colvarEnderecoIP.IsPrimaryKey = False
                colvarEnderecoIP.IsForeignKey = False
                colvarEnderecoIP.IsReadOnly = False
                schema.Columns.Add(colvarEnderecoIP)

                Dim colvarIdsRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarIdsRegisto.ColumnName = "IdsRegisto"
                colvarIdsRegisto.DataType = DbType.AnsiString
                colvarIdsRegisto.MaxLength = Integer.MaxValue
                colvarIdsRegisto.AutoIncrement = False
                colvarIdsRegisto.IsNullable = True
                colvarIdsRegisto.IsPrimaryKey = False
                colvarIdsRegisto.IsForeignKey = False
                colvarIdsRegisto.IsReadOnly = False
                schema.Columns.Add(colvarIdsRegisto)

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

                ' The six audit columns, CreatedOn through DeletedBy, are all nullable. The On
                ' columns are DateTime and the By columns are AnsiString of length 250.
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

                ' BaseSchema is assigned before the schema is registered under the table name with
                ' the same provider, so Schema returns this instance from now on and queries
                ' through that provider can look the table up by name.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_PortalBASE_LOG",schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Builds a query over this table. Going through Schema guarantees that the schema exists
        ''' first, even if no record has been constructed yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        <XmlAttribute("PK_PortalBASE_LOG")> _
        Public Property PK_PortalBASE_LOG() As Integer 
            Get
                ' Read as a plain Integer with no null handling, since the column is non-nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_PortalBASE_LOG)
            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.PK_PortalBASE_LOG, value)
            End Set
        End Property

        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer 
            Get
                ' Reads the column as a nullable integer. A database null becomes Nothing, which
                ' this Integer-typed getter returns as 0, so a null year and a stored 0 look the
                ' same here. AnoEconomicoHasValue tells them apart.
                Dim tmp = GetColumnValue(Of integer?)(Columns.AnoEconomico)            
                If tmp Is Nothing Then
                    Return Nothing
                End If
                Return tmp

            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' Reports whether the column is null. Setting it to False writes null. Setting it to True
        ''' writes 0 only when the column is currently null and leaves an existing value untouched:
        ''' 2020 stays 2020, while a null becomes 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                If GetColumnValue(Of integer?)(Columns.AnoEconomico) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tmp = GetColumnValue(Of integer?)(Columns.AnoEconomico)
                If value = False Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value = True And tmp Is Nothing Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Mes")> _
        Public Property Mes() As Integer 
            Get
                ' Same null handling as AnoEconomico: a null month reads as 0, so check
                ' MesHasValue before trusting a 0.
                Dim tmp = GetColumnValue(Of integer?)(Columns.Mes)            
                If tmp Is Nothing Then
                    Return Nothing
                End If
                Return tmp

            End Get
            Set (ByVal value As Integer)
                SetColumnValue(Columns.Mes, value)
            End Set
        End Property

        ''' <summary>
        ''' Mes counterpart of AnoEconomicoHasValue. False stores null, and True stores 0 only if
        ''' the column is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property MesHasValue() As Boolean
            Get
                If GetColumnValue(Of integer?)(Columns.Mes) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tmp = GetColumnValue(Of integer?)(Columns.Mes)
                If value = False Then
                    SetColumnValue(Columns.Mes, Nothing)
                ElseIf value = True And tmp Is Nothing Then
                    SetColumnValue(Columns.Mes, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Tipo")> _
        Public Property Tipo() As String 
            Get
                ' String columns return Nothing for a database null directly, which is why they
                ' have no HasValue companion.
                Return GetColumnValue(Of String)(Columns.Tipo)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.Tipo, value)
            End Set
        End Property

        <XmlAttribute("VersaoSoftware")> _
        Public Property VersaoSoftware() As String 
            Get
                Return GetColumnValue(Of String)(Columns.VersaoSoftware)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.VersaoSoftware, value)
            End Set
        End Property

        <XmlAttribute("Erros")> _
        Public Property Erros() As String 
            Get
                Return GetColumnValue(Of String)(Columns.Erros)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.Erros, value)
            End Set
        End Property

        ''' <summary>
        ''' Byte array exposed as an XML attribute. XmlSerializer writes byte arrays in attributes
        ''' as base64 text.
        ''' </summary>
        <XmlAttribute("Ficheiro")> _
        Public Property Ficheiro() As Byte() 
            Get
                Return GetColumnValue(Of Byte())(Columns.Ficheiro)
            End Get
            Set (ByVal value As Byte())
                SetColumnValue(Columns.Ficheiro, value)
            End Set
        End Property

        <XmlAttribute("NomeFicheiro")> _
        Public Property NomeFicheiro() As String 
            Get
                Return GetColumnValue(Of String)(Columns.NomeFicheiro)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.NomeFicheiro, value)
            End Set
        End Property

        <XmlAttribute("EnderecoIP")> _
        Public Property EnderecoIP() As String 
            Get
                Return GetColumnValue(Of String)(Columns.EnderecoIP)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.EnderecoIP, value)
            End Set
        End Property

        <XmlAttribute("IdsRegisto")> _
        Public Property IdsRegisto() As String 
            Get
                Return GetColumnValue(Of String)(Columns.IdsRegisto)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.IdsRegisto, value)
            End Set
        End Property

        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String 
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime 
            Get
                ' A DateTime cannot hold Nothing, so a null date reads as 1 January 1900. Reading
                ' a null CreatedOn and writing the result back stores that date instead of null.
                ' CreatedOnHasValue is the way to detect the null.
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.CreatedOn)            
                If tmp Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmp

            End Get
            Set (ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' False writes null. True writes 1900-01-01 only when the column is null, so an existing
        ''' date is kept.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value = True And tmp Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String 
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime 
            Get
                ' Same handling as CreatedOn: a null ModifiedOn reads as 1900-01-01.
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)            
                If tmp Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmp

            End Get
            Set (ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' ModifiedOn counterpart of CreatedOnHasValue, using the same 1900-01-01 fill-in when set
        ''' to True on a null column.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value = True And tmp Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String 
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime 
            Get
                ' Same handling as CreatedOn: a null DeletedOn reads as 1900-01-01, so a row with
                ' no deletion date still returns a date here.
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.DeletedOn)            
                If tmp Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return tmp

            End Get
            Set (ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' DeletedOn counterpart of CreatedOnHasValue. This is the reliable test for whether a
        ''' deletion date was stored.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tmp = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value = True And tmp Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String 
            Get
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set (ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

#End Region

#Region "ObjectDataSource support"

        '''<summary>
        '''Inserts a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varTipo As String, ByVal varVersaoSoftware As String, ByVal varErros As String, ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varIdsRegisto As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The default constructor marks the record new, so Save inserts it. Every argument is
            ' written, so AnoEconomico, Mes and the three dates are always stored with a value
            ' through this method. Passing 0 for Mes stores 0, not null.
            Dim item As D_PortalBASE_LOG = New D_PortalBASE_LOG()
            item.AnoEconomico = varAnoEconomico
            item.Mes = varMes
            item.Tipo = varTipo
            item.VersaoSoftware = varVersaoSoftware
            item.Erros = varErros
            item.Ficheiro = varFicheiro
            item.NomeFicheiro = varNomeFicheiro
            item.EnderecoIP = varEnderecoIP
            item.IdsRegisto = varIdsRegisto
            item.Descricao = varDescricao
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Inside an HTTP request it uses the request user's name. Outside one, such as in a
            ' service or test, it falls back to the name on the thread's current principal. That
            ' name is passed to Save as the acting user.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        '''<summary>
        '''Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_PortalBASE_LOG As Integer, ByVal varAnoEconomico As Integer, ByVal varMes As Integer, ByVal varTipo As String, ByVal varVersaoSoftware As String, ByVal varErros As String, ByVal varFicheiro As Byte(), ByVal varNomeFicheiro As String, ByVal varEnderecoIP As String, ByVal varIdsRegisto As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Creates a blank record instead of loading the row, then copies every argument into
            ' it. As a result, every column of the row with that key is overwritten, including any
            ' the caller did not intend to change.
            Dim item As D_PortalBASE_LOG = New D_PortalBASE_LOG()
            item.PK_PortalBASE_LOG = varPK_PortalBASE_LOG
            item.AnoEconomico = varAnoEconomico
            item.Mes = varMes
            item.Tipo = varTipo
            item.VersaoSoftware = varVersaoSoftware
            item.Erros = varErros
            item.Ficheiro = varFicheiro
            item.NomeFicheiro = varNomeFicheiro
            item.EnderecoIP = varEnderecoIP
            item.IdsRegisto = varIdsRegisto
            item.Descricao = varDescricao
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' The default constructor marked the record new. Clearing IsNew makes Save update the
            ' existing row identified by PK_PortalBASE_LOG instead of inserting another one.
            item.IsNew = False
            ' Chooses the acting user's name in the same way as Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        Public Shared ReadOnly Property PK_PortalBASE_LOGColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the first column added in GetTableSchema. Every typed accessor's
                ' index equals its column's position in that sequence of Add calls, so reordering
                ' or inserting a column there shifts all the later indexes.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property VersaoSoftwareColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ErrosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property FicheiroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property EnderecoIPColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property IdsRegistoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                ' Descricao is the eleventh column added, hence index 10.
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' The audit columns take indexes 11 to 16 in the order CreatedOn, CreatedBy,
                ' ModifiedOn, ModifiedBy, DeletedOn, DeletedBy, matching their Add order.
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
        ''' Column-name constants used by every property accessor and by callers that pass names to
        ''' LoadByParam. Each value must equal the ColumnName given in GetTableSchema, or the lookup
        ''' targets a column the schema does not have.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member variable, and x
            ''' meets that requirement. Nothing here reads or writes it.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_PortalBASE_LOG As String = "PK_PortalBASE_LOG"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared Mes As String = "Mes"
            Public Shared Tipo As String = "Tipo"
            Public Shared VersaoSoftware As String = "VersaoSoftware"
            Public Shared Erros As String = "Erros"
            Public Shared Ficheiro As String = "Ficheiro"
            Public Shared NomeFicheiro As String = "NomeFicheiro"
            Public Shared EnderecoIP As String = "EnderecoIP"
            Public Shared IdsRegisto As String = "IdsRegisto"
            Public Shared Descricao As String = "Descricao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure
#End Region

    End Class



    '''<summary>
    '''Strongly-typed collection for the D_ProcessamentoIncompleto class.
    '''</summary>
    <Serializable()> _
    Public Class D_ProcessamentoIncompletoCollection
        Inherits ActiveList(Of D_ProcessamentoIncompleto, D_ProcessamentoIncompletoCollection)

        ''' <summary>
        ''' Applies the collection's where conditions in memory and removes every item that fails
        ''' one of them. It returns the same list, already shrunk, not a copy.
        ''' </summary>
        Public Function Filter() As D_ProcessamentoIncompletoCollection
            ' Walks backwards so that removing item i does not shift the items still to be
            ' visited. A forward loop would skip the item after each removal.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_ProcessamentoIncompleto = Me(i)
                ' wheres comes from the base list. If it holds no conditions, the inner loop never
                ' runs and nothing is removed.
                For Each whereItem As Where In wheres
                    Dim bRemove As Boolean = False
                    ' Looks up the property named after the condition's column, so each ColumnName
                    ' must match a public property of D_ProcessamentoIncompleto.
                    Dim pi As Reflection.PropertyInfo = item.GetType.GetProperty(whereItem.ColumnName)
                    ' A property that cannot be read leaves bRemove False, so the item is kept for
                    ' that condition.
                    If pi.CanRead Then
                        Dim compare As Object = pi.GetValue(item, Nothing)
                        ' Only Equals conditions can remove an item. Any other comparison type
                        ' leaves it in place.
                        Select Case whereItem.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares type as well as value. A boxed Integer 5
                                ' and a boxed Long 5 are unequal, so a parameter of a different
                                ' numeric type removes the item, while two Nothing values count as
                                ' equal and keep it.
                                If Not Object.Equals(compare, whereItem.ParameterValue) Then bRemove = True
                        End Select

                    End If
                    If bRemove Then
                        ' Exit For stops checking the remaining conditions once the item is gone,
                        ' so it is removed only once.
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returning Me lets a call be chained, but the original list has already been changed.
            Return Me
        End Function

    End Class

End Namespace
