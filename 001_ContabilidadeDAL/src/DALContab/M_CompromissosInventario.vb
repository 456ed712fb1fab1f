' Maps rows of the dbo.M_CompromissosInventario table to objects through SubSonic's ActiveRecord
' base, one instance per row. A shared table schema is built once on first use and registered with
' the SubSonicProviderContabilidade provider. The constructors, the query factory and the typed
' column accessors then all rely on that schema. Each property reads and writes its column through
' GetColumnValue and SetColumnValue, keyed by the names in the nested Columns structure. Nullable
' numeric, boolean and date columns get a companion HasValue property because their typed getters
' turn NULL into a fixed value. The shared Insert and Update methods build a fresh instance, copy
' all their arguments into it and save it under the current user's name.
Imports System
Imports System.Data
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_CompromissosInventario table.
    ''' </summary>
    <Serializable()> _
    Public Class M_CompromissosInventario
        Inherits ActiveRecord(Of M_CompromissosInventario)

#Region "Default Settings"
#Region "Constructors"
        ''' <summary>
        ''' Creates an unsaved record. Every constructor calls SetSQLProps first so the shared
        ''' schema exists before any column is defaulted or loaded. Defaults are then applied, and
        ''' MarkNew flags the object so a later Save treats it as a new row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Skips the SetDefaults pass used by the other constructors. When useDatabaseDefaults is
        ''' True, ForceDefaults is called instead; when it is False, no defaults are applied at all
        ''' before the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Lets the parameterless, key and column/value constructors apply defaults the same way;
        ''' the Boolean constructor is the only one that bypasses it.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key PK_CompromissosInventario equals keyID. Defaults are set
        ''' first and are then overwritten by the loaded values. Unlike the first two constructors,
        ''' it does not call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any column, passing a name from the Columns structure such as Columns.NIFForn
        ''' and a value to match. It runs the same schema and defaults steps as the key constructor
        ''' before loading.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

        ''' <summary>
        ''' Shared and parameterless, so both the constructors and the Schema property can trigger
        ''' the one-time schema build through it.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Starts a SubSonic Query against this table. Going through Schema means the table
        ''' definition is built even when no instance has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy initialisation: the first access from any caller builds the table and
                ' caches it in BaseSchema, and later accesses return that cached table.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the table definition only while IsSchemaInitialized is False. Columns are added
        ''' in a fixed order, and the typed column properties further down index Schema.Columns by
        ''' that position.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As New TableSchema.Table("M_CompromissosInventario", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                ' Combined with the table name, this makes the table dbo.M_CompromissosInventario.
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPKCompromissosInventario As New TableSchema.TableColumn(tblSchema)
                colvarPKCompromissosInventario.ColumnName = "PK_CompromissosInventario"
                colvarPKCompromissosInventario.DataType = DbType.Int32
                colvarPKCompromissosInventario.MaxLength = 0
                ' Position 0. Because the key is auto-increment, the database supplies it on
                ' insert. That is why Insert never sets PK_CompromissosInventario while Update
                ' must.
                colvarPKCompromissosInventario.AutoIncrement = True
                colvarPKCompromissosInventario.IsNullable = False
                colvarPKCompromissosInventario.IsPrimaryKey = True
                colvarPKCompromissosInventario.IsForeignKey = False
                colvarPKCompromissosInventario.IsReadOnly = False
                tblSchema.Columns.Add(colvarPKCompromissosInventario)

                ' Position 1. The column is declared with IsForeignKey False, and the ForeignKey
                ' Properties region is empty, so no related-record accessor exists for it.
                Dim colvarFKEncargo As New TableSchema.TableColumn(tblSchema)
                colvarFKEncargo.ColumnName = "FK_Encargo"
                colvarFKEncargo.DataType = DbType.Int32
                colvarFKEncargo.MaxLength = 0
                colvarFKEncargo.AutoIncrement = False
                ' Being nullable is the reason the FK_Encargo getter maps NULL to 0 and a separate
                ' FK_EncargoHasValue property exists.
                colvarFKEncargo.IsNullable = True
                colvarFKEncargo.IsPrimaryKey = False
                colvarFKEncargo.IsForeignKey = False
                colvarFKEncargo.IsReadOnly = False
                tblSchema.Columns.Add(colvarFKEncargo)

                Dim colvarEncargoDoSASE As New TableSchema.TableColumn(tblSchema)
                ' Position 2, a nullable Boolean, so it can hold True, False or NULL.
                colvarEncargoDoSASE.ColumnName = "EncargoDoSASE"
                colvarEncargoDoSASE.DataType = DbType.Boolean
                colvarEncargoDoSASE.MaxLength = 0
                colvarEncargoDoSASE.AutoIncrement = False
                colvarEncargoDoSASE.IsNullable = True
                colvarEncargoDoSASE.IsPrimaryKey = False
                colvarEncargoDoSASE.IsForeignKey = False
                colvarEncargoDoSASE.IsReadOnly = False
                tblSchema.Columns.Add(colvarEncargoDoSASE)

                Dim colvarNIFForn As New TableSchema.TableColumn(tblSchema)
                colvarNIFForn.ColumnName = "NIFForn"
                colvarNIFForn.DataType = DbType.AnsiString
                ' AnsiString is a non-Unicode string type. MaxLength 50 is the declared width, so
                ' a NIFForn value longer than 50 characters does not fit the column.
                colvarNIFForn.MaxLength = 50
                colvarNIFForn.AutoIncrement = False
                colvarNIFForn.IsNullable = True
                colvarNIFForn.IsPrimaryKey = False
                colvarNIFForn.IsForeignKey = False
                colvarNIFForn.IsReadOnly = False
                tblSchema.Columns.Add(colvarNIFForn)

                Dim colvarNomeFornecedor As New TableSchema.TableColumn(tblSchema)
                colvarNomeFornecedor.ColumnName = "NomeFornecedor"
                colvarNomeFornecedor.DataType = DbType.AnsiString
                ' Position 4, declared 255 characters wide, the widest string column in this
                ' table.
                colvarNomeFornecedor.MaxLength = 255
                colvarNomeFornecedor.AutoIncrement = False
                colvarNomeFornecedor.IsNullable = True
                colvarNomeFornecedor.IsPrimaryKey = False
                colvarNomeFornecedor.IsForeignKey = False
                colvarNomeFornecedor.IsReadOnly = False
                tblSchema.Columns.Add(colvarNomeFornecedor)

                ' Position 5, a nullable integer handled like FK_Encargo.
                Dim colvarNumAtividade As New TableSchema.TableColumn(tblSchema)
                colvarNumAtividade.ColumnName = "NumAtividade"
                colvarNumAtividade.DataType = DbType.Int32
                colvarNumAtividade.MaxLength = 0
                colvarNumAtividade.AutoIncrement = False
                colvarNumAtividade.IsNullable = True
                colvarNumAtividade.IsPrimaryKey = False
                colvarNumAtividade.IsForeignKey = False
                colvarNumAtividade.IsReadOnly = False
                tblSchema.Columns.Add(colvarNumAtividade)

                ' Position 6, a string column of the same declared width as NIFForn.
                Dim colvarClEconomica As New TableSchema.TableColumn(tblSchema)
                colvarClEconomica.ColumnName = "ClEconomica"
                colvarClEconomica.DataType = DbType.AnsiString
                colvarClEconomica.MaxLength = 50
                colvarClEconomica.AutoIncrement = False
                colvarClEconomica.IsNullable = True
                colvarClEconomica.IsPrimaryKey = False
                colvarClEconomica.IsForeignKey = False
                colvarClEconomica.IsReadOnly = False
                tblSchema.Columns.Add(colvarClEconomica)

                ' Position 7, a nullable integer.
                Dim colvarAnoEconomico As New TableSchema.TableColumn(tblSchema)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False
                tblSchema.Columns.Add(colvarAnoEconomico)

                ' Position 8, the only nullable DateTime column outside the audit group.
                Dim colvarDataRDF As New TableSchema.TableColumn(tblSchema)
                colvarDataRDF.ColumnName = "DataRDF"
                colvarDataRDF.DataType = DbType.DateTime
                colvarDataRDF.MaxLength = 0
                colvarDataRDF.AutoIncrement = False
                colvarDataRDF.IsNullable = True
                colvarDataRDF.IsPrimaryKey = False
                colvarDataRDF.IsForeignKey = False
                colvarDataRDF.IsReadOnly = False
                tblSchema.Columns.Add(colvarDataRDF)

                ' Positions 9 through 14 are the audit columns CreatedOn, CreatedBy, ModifiedOn,
                ' ModifiedBy, DeletedOn and DeletedBy, in that order. All are nullable, with the
                ' dates as DateTime and the user names as AnsiString 250 characters wide.
                Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedBy)

                ' Caching the table in BaseSchema is what lets the Schema property skip the
                ' rebuild on later calls. Registering it with the provider under the table name
                ' lets provider-level queries find it by that name.
                BaseSchema = tblSchema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_CompromissosInventario", tblSchema)
            End If
        End Sub
#End Region

#Region "Props"
        ''' <summary>
        ''' Read straight as Integer, with no NULL check, since the key column is declared not
        ''' nullable.
        ''' </summary>
        <XmlAttribute("PK_CompromissosInventario")> _
        Public Property PK_CompromissosInventario As Integer
            Get
                Return Me.GetColumnValue(Of Integer)(M_CompromissosInventario.Columns.PK_CompromissosInventario)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(M_CompromissosInventario.Columns.PK_CompromissosInventario, value)
            End Set
        End Property

        <XmlAttribute("FK_Encargo")> _
        Public Property FK_Encargo As Integer
            Get
                ' The column is requested as Integer? so that NULL arrives as Nothing, and the
                ' getter then reports 0. A stored 0 and a NULL therefore read the same: a new
                ' record with no FK_Encargo and one saved with 0 both return 0.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
                If varResult Is Nothing Then
                    Return 0
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As Integer)
                ' Setting through this property always stores a number. Putting the column back to
                ' NULL has to go through FK_EncargoHasValue = False.
                SetColumnValue(M_CompromissosInventario.Columns.FK_Encargo, value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps this flag out of serialised output. XML of a record therefore carries
        ''' FK_Encargo as 0 when the column is NULL, and the NULL is not preserved on that path.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EncargoHasValue As Boolean
            Get
                ' Reads the column as Integer? directly, bypassing the 0-for-NULL mapping of the
                ' FK_Encargo getter.
                If Me.GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.FK_Encargo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As Integer? = GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.FK_Encargo)
                ' False clears the column to NULL, whatever it held.
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.FK_Encargo, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.FK_Encargo, 0)
                End If
            End Set
        End Property

        <XmlAttribute("EncargoDoSASE")> _
        Public Property EncargoDoSASE As Boolean
            Get
                ' NULL reads as False, the same as a stored False; EncargoDoSASEHasValue is the
                ' only way to tell the two apart.
                Dim varResult As Boolean? = GetColumnValue(Of Boolean?)(Columns.EncargoDoSASE)
                If varResult Is Nothing Then
                    Return False
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(M_CompromissosInventario.Columns.EncargoDoSASE, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property EncargoDoSASEHasValue As Boolean
            Get
                If Me.GetColumnValue(Of Boolean?)(M_CompromissosInventario.Columns.EncargoDoSASE).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As Boolean? = GetColumnValue(Of Boolean?)(M_CompromissosInventario.Columns.EncargoDoSASE)
                ' Same rules as FK_EncargoHasValue. False clears to NULL, and True over a NULL
                ' column stores False, so the getter's result does not change but the column is no
                ' longer NULL.
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.EncargoDoSASE, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.EncargoDoSASE, False)
                End If
            End Set
        End Property

        <XmlAttribute("NIFForn")> _
        Public Property NIFForn As String
            Get
                ' String columns have no HasValue companion; the getter passes the column value
                ' through with no substitution.
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.NIFForn)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.NIFForn, value)
            End Set
        End Property


        <XmlAttribute("NomeFornecedor")> _
        Public Property NomeFornecedor As String
            Get
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.NomeFornecedor)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.NomeFornecedor, value)
            End Set
        End Property

        <XmlAttribute("NumAtividade")> _
        Public Property NumAtividade As Integer
            Get
                ' NULL reads as 0, so a caller seeing 0 must check NumAtividadeHasValue to know
                ' whether a number was stored.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.NumAtividade)
                If varResult Is Nothing Then
                    Return 0
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(M_CompromissosInventario.Columns.NumAtividade, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property NumAtividadeHasValue As Boolean
            Get
                If Me.GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.NumAtividade).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As Integer? = GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.NumAtividade)
                ' Clearing to NULL or filling an empty column with 0 works exactly as for
                ' FK_Encargo.
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.NumAtividade, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.NumAtividade, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ClEconomica")> _
        Public Property ClEconomica As String
            Get
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.ClEconomica)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.ClEconomica, value)
            End Set
        End Property

        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico As Integer
            Get
                ' NULL reads as 0 here too, so a zero AnoEconomico is ambiguous without
                ' AnoEconomicoHasValue.
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If varResult Is Nothing Then
                    Return 0
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(M_CompromissosInventario.Columns.AnoEconomico, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue As Boolean
            Get
                If Me.GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.AnoEconomico).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As Integer? = GetColumnValue(Of Integer?)(M_CompromissosInventario.Columns.AnoEconomico)
                ' False clears to NULL, and True stores 0 only when the column was empty.
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.AnoEconomico, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("DataRDF")> _
        Public Property DataRDF As DateTime
            Get
                ' NULL comes back as the fixed date built in this getter, not as
                ' DateTime.MinValue. Code that compares against MinValue to detect a missing date
                ' will not catch it.
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataRDF)
                If varResult Is Nothing Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(M_CompromissosInventario.Columns.DataRDF, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DataRDFHasValue As Boolean
            Get
                ' The dependable test for a missing DataRDF, since the getter never returns
                ' Nothing.
                If Me.GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.DataRDF).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As DateTime? = GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.DataRDF)
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.DataRDF, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    ' Switching this on over a NULL column stores the same fixed date the getter
                    ' returns. The value read is identical before and after, but the column is no
                    ' longer NULL and will be saved as that date.
                    SetColumnValue(M_CompromissosInventario.Columns.DataRDF, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If varResult Is Nothing Then
                    ' Same NULL-to-fixed-date mapping as DataRDF, applied to the creation time.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(M_CompromissosInventario.Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue As Boolean
            Get
                If Me.GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As DateTime? = GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.CreatedOn, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    ' The fill value matches the getter's NULL substitute, as for the other date
                    ' columns.
                    SetColumnValue(M_CompromissosInventario.Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As String
            Get
                ' The string is returned as stored, with no substitute for an empty column.
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If varResult Is Nothing Then
                    ' Same NULL-to-fixed-date mapping, applied to the modification time.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(M_CompromissosInventario.Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue As Boolean
            Get
                If Me.GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As DateTime? = GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.ModifiedOn, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As String
            Get
                ' The string is returned as stored, like the other user-name columns.
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn As DateTime
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If varResult Is Nothing Then
                    ' A NULL deletion time reads as the fixed date. Use DeletedOnHasValue, not a
                    ' date comparison, to tell whether a deletion time is recorded.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return varResult
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(M_CompromissosInventario.Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DeletedOnHasValue As Boolean
            Get
                ' True only when the DeletedOn column actually holds a value.
                If Me.GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.DeletedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim sourceValue As DateTime? = GetColumnValue(Of DateTime?)(M_CompromissosInventario.Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(M_CompromissosInventario.Columns.DeletedOn, Nothing)
                ElseIf value And sourceValue Is Nothing Then
                    SetColumnValue(M_CompromissosInventario.Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As String
            Get
                ' The string is returned as stored; it can be tested for Nothing directly, unlike
                ' the date columns.
                Return Me.GetColumnValue(Of String)(M_CompromissosInventario.Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(M_CompromissosInventario.Columns.DeletedBy, value)
            End Set
        End Property


#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Aggregate Properties"

#End Region

#Region "ActiveRecord Methods"
        ''' <summary>
        ''' Creates and saves a new row from scalar arguments. All fourteen non-key columns are
        ''' assigned, so no numeric, boolean or date column can be left NULL through this method;
        ''' passing 0 for varNumAtividade stores 0, not NULL. The key is left to the database
        ''' because its column is auto-increment.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varEncargoDoSASE As Boolean, ByVal varNIFForn As String, ByVal varNomeFornecedor As String, ByVal varNumAtividade As Integer, ByVal varClEconomica As String, ByVal varAnoEconomico As Integer, ByVal varDataRDF As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the item new, so the Save
            ' below adds a row.
            Dim item As New M_CompromissosInventario()

            item.FK_Encargo = varFK_Encargo

            item.EncargoDoSASE = varEncargoDoSASE

            item.NIFForn = varNIFForn

            item.NomeFornecedor = varNomeFornecedor

            item.NumAtividade = varNumAtividade

            item.ClEconomica = varClEconomica

            item.AnoEconomico = varAnoEconomico

            item.DataRDF = varDataRDF

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The user name handed to Save comes from the web request's user when an HTTP context
            ' exists. Otherwise it comes from the thread's current principal, so the method can be
            ' called outside a web request as well as within one.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites the row identified by varPK_CompromissosInventario without loading it first.
        ''' Every column, including CreatedOn and CreatedBy, is replaced with the arguments, so a
        ''' caller must pass the existing values for any column it means to keep.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_CompromissosInventario As Integer, ByVal varFK_Encargo As Integer, ByVal varEncargoDoSASE As Boolean, ByVal varNIFForn As String, ByVal varNomeFornecedor As String, ByVal varNumAtividade As Integer, ByVal varClEconomica As String, ByVal varAnoEconomico As Integer, ByVal varDataRDF As DateTime, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New M_CompromissosInventario()

            ' The key has to be set, because it is the only link between this fresh object and the
            ' stored row.
            item.PK_CompromissosInventario = varPK_CompromissosInventario

            item.FK_Encargo = varFK_Encargo

            item.EncargoDoSASE = varEncargoDoSASE

            item.NIFForn = varNIFForn

            item.NomeFornecedor = varNomeFornecedor

            item.NumAtividade = varNumAtividade

            item.ClEconomica = varClEconomica

            item.AnoEconomico = varAnoEconomico

            item.DataRDF = varDataRDF

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor marked the item new. Clearing IsNew here makes Save treat it as an
            ' existing record keyed on PK_CompromissosInventario rather than adding another row.
            item.IsNew = False

            ' Same choice of user name as in Insert: the web request's user when there is an HTTP
            ' context, the thread principal otherwise.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"
        ''' <summary>
        ''' Each typed column property returns the schema column by position, so these indices must
        ''' follow the order of the Columns.Add calls in GetTableSchema. Position 0 is the key, 1 is
        ''' FK_Encargo, and so on up to 14 for DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property PK_CompromissosInventarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
            Get
                ' Index 1 matches FK_Encargo because it is the second column added.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property EncargoDoSASEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NIFFornColumn() As TableSchema.TableColumn
            Get
                ' Index 3 is NIFForn because it is the fourth column added.
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NomeFornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property NumAtividadeColumn() As TableSchema.TableColumn
            Get
                ' Index 5 matches NumAtividade, the sixth column added.
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DataRDFColumn() As TableSchema.TableColumn
            Get
                ' Index 8 is DataRDF, the ninth column added and the last before the audit group.
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 9 starts the six audit columns, which keep their order of addition through
                ' index 14.
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 14 is the last column added. Inserting a new column earlier in
                ' GetTableSchema would shift this index and every index after the insertion point.
                Return Schema.Columns(14)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column-name strings used as keys by every property getter and setter, and available to
        ''' LoadByParam callers. Each must equal the ColumnName given in GetTableSchema, or
        ''' GetColumnValue and SetColumnValue would refer to a column the schema does not contain.
        ''' </summary>
        Public Structure Columns

            Dim x As Integer

            ''' <summary>
            ''' The key column's name, also used by the PK_CompromissosInventario property.
            ''' </summary>
            Public Shared PK_CompromissosInventario As String = "PK_CompromissosInventario"

            Public Shared FK_Encargo As String = "FK_Encargo"

            Public Shared EncargoDoSASE As String = "EncargoDoSASE"

            Public Shared NIFForn As String = "NIFForn"

            Public Shared NomeFornecedor As String = "NomeFornecedor"

            Public Shared NumAtividade As String = "NumAtividade"

            Public Shared ClEconomica As String = "ClEconomica"

            Public Shared AnoEconomico As String = "AnoEconomico"

            Public Shared DataRDF As String = "DataRDF"

            Public Shared CreatedOn As String = "CreatedOn"

            Public Shared CreatedBy As String = "CreatedBy"

            Public Shared ModifiedOn As String = "ModifiedOn"

            Public Shared ModifiedBy As String = "ModifiedBy"

            Public Shared DeletedOn As String = "DeletedOn"

            ''' <summary>
            ''' The last name in the list, matching the last column added to the schema.
            ''' </summary>
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region
    End Class

End Namespace
