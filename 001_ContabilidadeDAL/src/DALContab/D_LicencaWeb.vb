' Maps the dbo.D_LicencaWeb table to a SubSonic ActiveRecord, building its ten-column schema once
' on first use and registering it with the SubSonicProviderContabilidade provider. Every
' constructor runs SetSQLProps first, so the schema exists before defaults are applied or a row is
' loaded. Typed properties read and write values through the column names held in the Columns
' structure. The nullable integer and date columns report 0 or the year-1900 date when empty, and
' paired HasValue properties test or clear the null. Shared Insert and Update helpers fill a fresh
' instance from arguments and save it under the current web or thread user name, and the column
' accessors return schema columns by position.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the D_LicencaWeb table.
	''' </summary>
    <Serializable()> _
	Public Class D_LicencaWeb
        Inherits ActiveRecord(Of D_LicencaWeb)
		#Region ".ctors and Default Settings"
		
        ''' <summary>
        ''' Builds an unsaved record in three steps: schema, then SetDefaults, then MarkNew. MarkNew
        ''' makes a later Save insert a row rather than update one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub
		
        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults replaces SetDefaults. When it is False,
        ''' no defaults are applied at all before MarkNew.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        
        ''' <summary>
        ''' The schema must be built before LoadByKey, because the load relies on it to know the key
        ''' column PK_LicencaWeb. Defaults are applied before the load.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        
        ''' <summary>
        ''' Loads by any column name and value, for example ("Versao", value). The strings in the
        ''' Columns structure match the schema's names.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName,columnValue)
        End Sub
        
        ''' <summary>
        ''' Called first by every constructor and lazily by Schema. The work is guarded by
        ''' IsSchemaInitialized, so repeat calls build nothing.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        
		#End Region
		
        ''' <summary>
        ''' Builds the schema on demand when BaseSchema is still Nothing. This lets shared callers
        ''' such as CreateQuery and the column accessors work before any instance exists.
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
        ''' Columns are added in a fixed order from index 0 to 9. The position-based accessors in
        ''' "Table Column Properties" rely on that order, so a new column must be appended or those
        ''' indexes shifted together.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_LicencaWeb", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKLicencaWeb As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarPKLicencaWeb.ColumnName = "PK_LicencaWeb"
                colvarPKLicencaWeb.DataType = DbType.Int32
                colvarPKLicencaWeb.MaxLength = 0
                ' PK_LicencaWeb is the only auto-increment, primary-key column, so the database
                ' assigns its value on insert.
                colvarPKLicencaWeb.AutoIncrement = True
                colvarPKLicencaWeb.IsNullable = False
                colvarPKLicencaWeb.IsPrimaryKey = True
                colvarPKLicencaWeb.IsForeignKey = False
                colvarPKLicencaWeb.IsReadOnly = False

                schemaTable.Columns.Add(colvarPKLicencaWeb)

                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                ' IsForeignKey is False even though the column is named FK_Escola, so the schema
                ' declares no relation for it. The "Foreign Keys" region is accordingly empty.
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False

                schemaTable.Columns.Add(colvarFKEscola)

                Dim colvarLicenca As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarLicenca.ColumnName = "Licenca"
                colvarLicenca.DataType = DbType.AnsiString
                ' 2147483647 is Int32.MaxValue, the largest length a column can declare.
                colvarLicenca.MaxLength = 2147483647
                colvarLicenca.AutoIncrement = False
                colvarLicenca.IsNullable = True
                colvarLicenca.IsPrimaryKey = False
                colvarLicenca.IsForeignKey = False
                colvarLicenca.IsReadOnly = False

                schemaTable.Columns.Add(colvarLicenca)

                Dim colvarVersao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarVersao.ColumnName = "Versao"
                colvarVersao.DataType = DbType.AnsiString
                ' Versao allows at most 50 characters. The *By audit columns below allow 250.
                colvarVersao.MaxLength = 50
                colvarVersao.AutoIncrement = False
                colvarVersao.IsNullable = True
                colvarVersao.IsPrimaryKey = False
                colvarVersao.IsForeignKey = False
                colvarVersao.IsReadOnly = False

                schemaTable.Columns.Add(colvarVersao)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' All six audit columns are nullable. The date ones are exposed with the year-1900
                ' default and a HasValue flag.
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

                ' BaseSchema is assigned before registration, so the Schema property stops
                ' rebuilding from this point on.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_LicencaWeb", schemaTable)
            End If
        End Sub

        Public Shared Function CreateQuery() As Query
            ' Each call returns a new Query over the shared schema, building the schema first if
            ' it does not exist yet.
            Return New Query(Schema)
        End Function

        <XmlAttribute("PK_LicencaWeb")> _
        Public Property PK_LicencaWeb() As Integer
            Get
                ' Read as a plain Integer because the column is declared non-nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_LicencaWeb)
            End Get
            Set(ByVal Value As Integer)
                SetColumnValue(Columns.PK_LicencaWeb, Value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' A database null comes back as 0, so a stored 0 and a null look alike here.
                ' FK_EscolaHasValue tells them apart.
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not columnValue.HasValue Then
                    Return 0
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal Value As Integer)
                ' Any Integer, including 0, is stored as a non-null value. This property alone can
                ' never write null.
                SetColumnValue(Columns.FK_Escola, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                ' True when the column holds any value, including 0.
                If GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' Setting False writes Nothing and clears the column. Setting True writes 0 only
                ' when the column is null; an existing value stays. For example, 7 stays 7, while
                ' null becomes 0.
                Dim currentValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not Value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf Value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If

            End Set
        End Property

        <XmlAttribute("Licenca")> _
        Public Property Licenca() As String
            Get
                ' Unlike FK_Escola, a null Licenca comes back as Nothing, with no substitute
                ' value.
                Return GetColumnValue(Of String)(Columns.Licenca)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.Licenca, Value)
            End Set
        End Property

        <XmlAttribute("Versao")> _
        Public Property Versao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Versao)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.Versao, Value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                ' A null column yields the year-1900 date, so callers cannot tell a missing date
                ' from a real one of that value without CreatedOnHasValue.
                Dim result As Date
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not columnValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(ByVal Value As Date)
                ' Any Date passed in is stored as non-null, including the year-1900 date itself.
                SetColumnValue(Columns.CreatedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' Setting True on a null column writes the same year-1900 date the getter already
                ' reported. CreatedOn looks unchanged, but the column becomes non-null and
                ' CreatedOnHasValue turns True.
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not Value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf Value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If

            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.CreatedBy, Value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As Date
            Get
                Dim result As Date
                ' Same null rule as CreatedOn: a null column reads as the year-1900 date.
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not columnValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(ByVal Value As Date)
                SetColumnValue(Columns.ModifiedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' As with CreatedOnHasValue, False clears the column, and True fills only a null
                ' column with the year-1900 date.
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not Value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf Value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If

            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.ModifiedBy, Value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                Dim result As Date
                ' Same null rule as CreatedOn.
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not columnValue.HasValue Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(ByVal Value As Date)
                SetColumnValue(Columns.DeletedOn, Value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' False clears DeletedOn. True only replaces a null with the year-1900 date, so an
                ' existing deletion date is kept.
                Dim currentValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If Not Value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf Value And Not currentValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If

            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                ' Returns Nothing when the column is null.
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal Value As String)
                SetColumnValue(Columns.DeletedBy, Value)
            End Set
        End Property

#Region "Foreign Keys"

#End Region

#Region "ExecuteQuery Helpers"
        ''' <summary>
        ''' The DateTime and Integer parameters cannot be Nothing, so every date column and
        ''' FK_Escola are written with a value. A null date or school cannot be inserted through
        ''' this helper, while the string columns accept Nothing.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varLicenca As String, ByVal varVersao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_LicencaWeb()

            item.FK_Escola = varFK_Escola
            item.Licenca = varLicenca
            item.Versao = varVersao
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' The user name for Save comes from the current web request when an HttpContext
            ' exists. Otherwise, as in a non-web caller, it comes from the thread's principal.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds a fresh instance instead of loading the row. It sets the key and all nine other
        ''' columns from the arguments, so callers must pass every current value, not just the
        ''' changed ones.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_LicencaWeb As Integer, ByVal varFK_Escola As Integer, ByVal varLicenca As String, ByVal varVersao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_LicencaWeb()

            item.PK_LicencaWeb = varPK_LicencaWeb
            item.FK_Escola = varFK_Escola
            item.Licenca = varLicenca
            item.Versao = varVersao
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Must come after the sets and before Save. Without it, the MarkNew from the
            ' constructor would make Save insert a new row instead of updating the row keyed by
            ' varPK_LicencaWeb.
            item.IsNew = False

            ' Same choice of user name as in Insert.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Table Querys"
#End Region

#Region "Base Class Query Accessors"

#End Region

#Region "Table Column Properties"
        Public Shared ReadOnly Property PK_LicencaWebColumn() As TableSchema.TableColumn
            Get
                ' Position 0 matches the first column added in GetTableSchema. Each accessor below
                ' uses the next index in that order.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property LicencaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property VersaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 4 is CreatedOn, the first of the six audit columns that start after
                ' Versao.
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 9 is the last column. A column added to the schema would need its own
                ' accessor at index 10.
                Return Schema.Columns(9)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' These strings must match the ColumnName values in GetTableSchema exactly, because every
        ''' property getter and setter looks its column up by them.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_LicencaWeb As String = "PK_LicencaWeb"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared Licenca As String = "Licenca"
            Public Shared Versao As String = "Versao"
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
