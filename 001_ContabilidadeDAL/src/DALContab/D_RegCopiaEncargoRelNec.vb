' Maps one row of the dbo.D_RegCopiaEncargoRelNec table to an object, using the SubSonic
' ActiveRecord base class and the SubSonicProviderContabilidade provider. The first call that
' needs metadata builds the table schema, stores it in BaseSchema and registers it with the
' provider. Later calls reuse it, whether they come from a constructor, Schema, CreateQuery or the
' positional *Column accessors. Typed properties read and write cells by the names kept in the
' Columns structure, and each nullable integer or date column has a paired HasValue flag. The
' shared Insert and Update helpers fill a fresh instance and save it under the current user's
' name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_RegCopiaEncargoRelNec table.
	''' </summary>
    <Serializable()> _
	Public Class D_RegCopiaEncargoRelNec
        Inherits ActiveRecord(Of D_RegCopiaEncargoRelNec)

#Region " Prototypes "

        ''' <summary>
        ''' Sets up the schema first so that SetDefaults has column metadata to work from. MarkNew
        ''' then flags the record as new, so a later Save inserts a row rather than updating one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults runs in place of SetDefaults. When it is
        ''' False, neither default routine is called before the record is marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then ForceDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' A thin wrapper so every constructor that applies defaults goes through one call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Applies defaults first and then loads the row whose primary key equals keyID. The record
        ''' is not marked new, so it is treated as an existing row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any column rather than the key. columnName should be one of the names in the
        ''' Columns structure so that it matches the schema built in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared, so the Schema property can trigger it before any instance exists. Each
        ''' constructor calls it, and the IsSchemaInitialized guard in GetTableSchema keeps every
        ''' call after the first from rebuilding anything.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region " Schema and Query Accessor  "

        ''' <summary>
        ''' Return the TableSchema.Table metadata surrounding this table
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy initialisation: the first read of Schema builds and caches the metadata, so
                ' static callers such as CreateQuery work without creating an instance first.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the column metadata in a fixed order that the *Column accessors depend on,
        ''' because they index Schema.Columns by position 0 to 11. Inserting or reordering an Add
        ''' here shifts those indexes. It also registers the schema with the provider under the
        ''' table name so queries built later can find it.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_RegCopiaEncargoRelNec", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The collection has to exist before any column is added to it.
				schemaTable.Columns=New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKRegCopiaEncargoRelNec As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Auto-increment primary key: Insert never assigns it, so the database generates
                ' the value. Update relies on it being set to pick the row.
                colvarPKRegCopiaEncargoRelNec.ColumnName = "PK_RegCopiaEncargoRelNec"
                colvarPKRegCopiaEncargoRelNec.DataType = DbType.Int32
                colvarPKRegCopiaEncargoRelNec.MaxLength = 0
                colvarPKRegCopiaEncargoRelNec.AutoIncrement = True
                colvarPKRegCopiaEncargoRelNec.IsNullable = False
                colvarPKRegCopiaEncargoRelNec.IsPrimaryKey = True
                colvarPKRegCopiaEncargoRelNec.IsForeignKey = False
                colvarPKRegCopiaEncargoRelNec.IsReadOnly = False
                schemaTable.Columns.Add(colvarPKRegCopiaEncargoRelNec)

                Dim colvarTipoRegisto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTipoRegisto.ColumnName = "TipoRegisto"
                ' AnsiString with MaxLength 100 describes a non-Unicode text column of up to 100
                ' characters. Fixed-size types such as Int32 and DateTime use MaxLength 0.
                colvarTipoRegisto.DataType = DbType.AnsiString
                colvarTipoRegisto.MaxLength = 100
                colvarTipoRegisto.AutoIncrement = False
                colvarTipoRegisto.IsNullable = True
                colvarTipoRegisto.IsPrimaryKey = False
                colvarTipoRegisto.IsForeignKey = False
                colvarTipoRegisto.IsReadOnly = False
                schemaTable.Columns.Add(colvarTipoRegisto)

                ' Every integer column after the key is nullable. The matching properties expose
                ' that through a HasValue flag, because their Integer getters cannot return
                ' Nothing.
                Dim colvarAnoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAnoAnterior.ColumnName = "AnoAnterior"
                colvarAnoAnterior.DataType = DbType.Int32
                colvarAnoAnterior.MaxLength = 0
                colvarAnoAnterior.AutoIncrement = False
                colvarAnoAnterior.IsNullable = True
                colvarAnoAnterior.IsPrimaryKey = False
                colvarAnoAnterior.IsForeignKey = False
                colvarAnoAnterior.IsReadOnly = False
                schemaTable.Columns.Add(colvarAnoAnterior)

                Dim colvarIdRegistoAnterior As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarIdRegistoAnterior.ColumnName = "IdRegistoAnterior"
                colvarIdRegistoAnterior.DataType = DbType.Int32
                colvarIdRegistoAnterior.MaxLength = 0
                colvarIdRegistoAnterior.AutoIncrement = False
                colvarIdRegistoAnterior.IsNullable = True
                colvarIdRegistoAnterior.IsPrimaryKey = False
                colvarIdRegistoAnterior.IsForeignKey = False
                colvarIdRegistoAnterior.IsReadOnly = False
                schemaTable.Columns.Add(colvarIdRegistoAnterior)

                Dim colvarNovoAno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarNovoAno.ColumnName = "NovoAno"
                colvarNovoAno.DataType = DbType.Int32
                colvarNovoAno.MaxLength = 0
                colvarNovoAno.AutoIncrement = False
                colvarNovoAno.IsNullable = True
                colvarNovoAno.IsPrimaryKey = False
                colvarNovoAno.IsForeignKey = False
                colvarNovoAno.IsReadOnly = False
                schemaTable.Columns.Add(colvarNovoAno)

                Dim colvarIdRegistoNovo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarIdRegistoNovo.ColumnName = "IdRegistoNovo"
                colvarIdRegistoNovo.DataType = DbType.Int32
                colvarIdRegistoNovo.MaxLength = 0
                colvarIdRegistoNovo.AutoIncrement = False
                colvarIdRegistoNovo.IsNullable = True
                colvarIdRegistoNovo.IsPrimaryKey = False
                colvarIdRegistoNovo.IsForeignKey = False
                colvarIdRegistoNovo.IsReadOnly = False
                schemaTable.Columns.Add(colvarIdRegistoNovo)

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

                ' The user-name columns CreatedBy, ModifiedBy and DeletedBy are non-Unicode text
                ' capped at 250 characters.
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

                ' BaseSchema is assigned before registration. That assignment is what later Schema
                ' reads return.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_RegCopiaEncargoRelNec", schemaTable)

            End If
        End Sub

        ''' <summary>
        ''' Creates a filter query object that you can add conditions to
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            ' Goes through the Schema property, so a query can be created before any record
            ' instance exists.
            Return New Query(Schema)
        End Function

#End Region

#Region " Instance Properties "

        ''' <summary>
        ''' The XML attribute names equal the column names, so serialised records carry the database
        ''' names.
        ''' </summary>
        <XmlAttribute("PK_RegCopiaEncargoRelNec")> _
        Public Property PK_RegCopiaEncargoRelNec() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_RegCopiaEncargoRelNec)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_RegCopiaEncargoRelNec, value)
            End Set
        End Property

        <XmlAttribute("TipoRegisto")> _
         Public Property TipoRegisto() As String
            Get
                ' Returns the stored string as is; because the column is nullable, this may be
                ' Nothing.
                Return GetColumnValue(Of String)(Columns.TipoRegisto)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TipoRegisto, value)
            End Set
        End Property

        <XmlAttribute("AnoAnterior")> _
         Public Property AnoAnterior() As Integer
            Get
                ' Reads the cell as Integer? and falls back to 0, so NULL and a stored 0 both read
                ' as 0. For example, a NULL cell gives AnoAnterior = 0 with AnoAnteriorHasValue =
                ' False, while a stored 0 gives 0 with True.
                Return If(GetColumnValue(Of Integer?)(Columns.AnoAnterior), 0)
            End Get
            Set(ByVal value As Integer)
                ' Assigning through this setter always stores a non-null value. Clearing the cell
                ' back to NULL goes through AnoAnteriorHasValue.
                SetColumnValue(Columns.AnoAnterior, value)
            End Set
        End Property

        ''' <summary>
        ''' Excluded from XML, since it only describes whether the AnoAnterior cell is NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoAnteriorHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.AnoAnterior) Is Nothing, False, True)
            End Get
            Set
                ' The old value decides the outcome. False clears the cell to NULL and discards
                ' any number. True on a NULL cell stores 0. True on a cell that already holds a
                ' value, say 5, leaves the 5 untouched.
                Dim oldValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoAnterior)
                If Not value Then
                    SetColumnValue(Columns.AnoAnterior, Nothing)
                ElseIf value And oldValue Is Nothing Then
                    SetColumnValue(Columns.AnoAnterior, 0)
                End If
            End Set
        End Property

        <XmlAttribute("IdRegistoAnterior")> _
         Public Property IdRegistoAnterior() As Integer
            Get
                ' Same NULL-to-0 fallback as AnoAnterior; IdRegistoAnteriorHasValue tells a NULL
                ' apart from a stored 0.
                Return If(GetColumnValue(Of Integer?)(Columns.IdRegistoAnterior), 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.IdRegistoAnterior, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property IdRegistoAnteriorHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.IdRegistoAnterior) Is Nothing, False, True)
            End Get
            Set
                ' Same rules as the AnoAnteriorHasValue setter: False clears, True fills a NULL
                ' with 0, and True keeps an existing value.
                Dim oldValue As Integer? = GetColumnValue(Of Integer?)(Columns.IdRegistoAnterior)
                If Not value Then
                    SetColumnValue(Columns.IdRegistoAnterior, Nothing)
                ElseIf value And oldValue Is Nothing Then
                    SetColumnValue(Columns.IdRegistoAnterior, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NovoAno")> _
         Public Property NovoAno() As Integer
            Get
                ' Same NULL-to-0 fallback as the other nullable integer columns.
                Return If(GetColumnValue(Of Integer?)(Columns.NovoAno), 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NovoAno, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property NovoAnoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.NovoAno) Is Nothing, False, True)
            End Get
            Set
                ' Same clear, fill or keep rules as the other HasValue setters, applied to
                ' NovoAno.
                Dim oldValue As Integer? = GetColumnValue(Of Integer?)(Columns.NovoAno)
                If Not value Then
                    SetColumnValue(Columns.NovoAno, Nothing)
                ElseIf value And oldValue Is Nothing Then
                    SetColumnValue(Columns.NovoAno, 0)
                End If
            End Set
        End Property

        <XmlAttribute("IdRegistoNovo")> _
         Public Property IdRegistoNovo() As Integer
            Get
                ' Same NULL-to-0 fallback; check IdRegistoNovoHasValue before treating 0 as a real
                ' identifier.
                Return If(GetColumnValue(Of Integer?)(Columns.IdRegistoNovo), 0)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.IdRegistoNovo, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property IdRegistoNovoHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of Integer?)(Columns.IdRegistoNovo) Is Nothing, False, True)
            End Get
            Set
                ' Same clear, fill or keep rules as the other HasValue setters, applied to
                ' IdRegistoNovo.
                Dim oldValue As Integer? = GetColumnValue(Of Integer?)(Columns.IdRegistoNovo)
                If Not value Then
                    SetColumnValue(Columns.IdRegistoNovo, Nothing)
                ElseIf value And oldValue Is Nothing Then
                    SetColumnValue(Columns.IdRegistoNovo, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
         Public Property CreatedOn() As DateTime
            Get
                ' A NULL date cannot be returned as a DateTime, so the getter substitutes a fixed
                ' placeholder date. Code that compares dates should check CreatedOnHasValue rather
                ' than rely on the placeholder.
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
            End Get
            Set
                ' Setting True on a NULL cell stores the same placeholder the getter returns.
                ' Reads look unchanged, but the row now holds a real date instead of NULL.
                Dim oldValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And oldValue Is Nothing Then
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
                ' Same placeholder fallback as CreatedOn; ModifiedOnHasValue distinguishes a real
                ' date from NULL.
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
            End Get
            Set
                ' False clears ModifiedOn to NULL, True on NULL stores the placeholder date, and
                ' True on an existing date keeps it.
                Dim oldValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And oldValue Is Nothing Then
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

        <XmlAttribute("DeletedOn")> _
         Public Property DeletedOn() As DateTime
            Get
                ' Same placeholder fallback as the other nullable date columns.
                Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn), New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing, False, True)
            End Get
            Set
                ' False clears DeletedOn to NULL, True on NULL stores the placeholder date, and
                ' True on an existing date keeps it.
                Dim oldValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And oldValue Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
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

#Region " Foreign Keys "

#End Region

#Region " Helpers "

        ''' <summary>
        ''' Creates a new record through the default constructor, so it is marked new and defaults
        ''' are applied before every column is overwritten here. The nullable integer and date
        ''' columns are assigned through their non-nullable setters, so this helper cannot write
        ''' NULL to them. Passing 0 or the placeholder date stores that value literally. The primary
        ''' key is left for the database to generate.
        ''' </summary>
        Public Shared Sub Insert(ByVal varTipoRegisto As String, ByVal varAnoAnterior As Integer, ByVal varIdRegistoAnterior As Integer, ByVal varNovoAno As Integer, ByVal varIdRegistoNovo As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            Dim item As New D_RegCopiaEncargoRelNec()

            item.TipoRegisto = varTipoRegisto

            item.AnoAnterior = varAnoAnterior

            item.IdRegistoAnterior = varIdRegistoAnterior

            item.NovoAno = varNovoAno

            item.IdRegistoNovo = varIdRegistoNovo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Inside an ASP.NET request HttpContext.Current is set and the request user's name is
            ' used. Elsewhere it is Nothing, so the name falls back to the thread's current
            ' principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds an instance without loading the existing row, so every column, including the
        ''' Created fields, is overwritten with the arguments. Values the caller does not want
        ''' changed must be passed back unchanged. Like Insert, it cannot set the nullable integer
        ''' or date columns to NULL.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_RegCopiaEncargoRelNec As Integer, ByVal varTipoRegisto As String, ByVal varAnoAnterior As Integer, ByVal varIdRegistoAnterior As Integer, ByVal varNovoAno As Integer, ByVal varIdRegistoNovo As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            Dim item As New D_RegCopiaEncargoRelNec()

            item.PK_RegCopiaEncargoRelNec = varPK_RegCopiaEncargoRelNec

            item.TipoRegisto = varTipoRegisto

            item.AnoAnterior = varAnoAnterior

            item.IdRegistoAnterior = varIdRegistoAnterior

            item.NovoAno = varNovoAno

            item.IdRegistoNovo = varIdRegistoNovo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' The constructor marked the record as new. Resetting IsNew makes Save update the row
            ' identified by the primary key assigned above, instead of inserting a duplicate.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub


#End Region

#Region " Columns Struct "

        ''' <summary>
        ''' Returns column metadata by position. Index 0 is valid only because the primary key is
        ''' the first column added in GetTableSchema. Going through Schema guarantees the metadata
        ''' exists.
        ''' </summary>
        Public Shared ReadOnly Property PK_RegCopiaEncargoRelNecColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property TipoRegistoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property IdRegistoAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property NovoAnoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property IdRegistoNovoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        ''' <summary>
        ''' Holds the column-name strings that the property getters and setters pass to
        ''' GetColumnValue and SetColumnValue. They must stay identical to the names given in
        ''' GetTableSchema.
        ''' </summary>
        Public Structure Columns

            Public Shared PK_RegCopiaEncargoRelNec As String = "PK_RegCopiaEncargoRelNec"
            Public Shared TipoRegisto As String = "TipoRegisto"
            Public Shared AnoAnterior As String = "AnoAnterior"
            Public Shared IdRegistoAnterior As String = "IdRegistoAnterior"
            Public Shared NovoAno As String = "NovoAno"
            Public Shared IdRegistoNovo As String = "IdRegistoNovo"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance field or event. Every
            ''' other member here is Shared, so this field is what lets the structure compile.
            ''' </summary>
            Dim x As Integer
        End Structure

#End Region

    End Class
End Namespace
