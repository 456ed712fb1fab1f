' Maps the dbo.D_Trimestre table to a SubSonic ActiveRecord object. A shared TableSchema, built
' once on demand, describes the eight columns and is registered with the
' "SubSonicProviderContabilidade" provider. Typed properties read and write row values through
' GetColumnValue and SetColumnValue, keyed by the names in Columns. Every constructor calls
' SetSQLProps first, so the schema exists before any load or query. Nullable date columns are
' exposed as DateTime, with 1900-01-01 returned when the column is null, and each is paired with a
' HasValue flag. The shared Insert and Update helpers fill an instance from flat arguments and
' save it under the current web user or the thread principal's name.
Imports System
Imports SubSonic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic.DataService
Imports SubSonic.Utilities


Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_Trimestre table.
    ''' </summary>
    <Serializable()> _
    Public Class D_Trimestre
        Inherits ActiveRecord(Of D_Trimestre)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates an unsaved record in three steps: set up the schema, apply SetDefaults, then
        ''' call MarkNew. MarkNew makes a later Save insert a row rather than update one.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. True calls
        ''' ForceDefaults instead, and False runs no defaults step at all before MarkNew.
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
        ''' Fetches the row whose PK_Trimestre equals keyID, after the schema and defaults are in
        ''' place. MarkNew is not called here, so whether the object counts as new is left to
        ''' LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by any single column. columnName should be one of the Columns names so that it
        ''' matches a ColumnName in the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Shared entry point used by every constructor and by Schema. The IsSchemaInitialized
        ''' check in GetTableSchema means repeated calls build nothing new.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
        ''' column properties work before any instance exists.
        ''' </summary>
        Public Overloads Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
        ''' <summary>
        ''' Builds the column list only once. The order of the Columns.Add calls fixes indexes 0 to
        ''' 7, and the typed column properties below read those indexes, so inserting or reordering
        ''' a column here shifts all of them.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As TableSchema.Table = New TableSchema.Table("D_Trimestre", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPK_Trimestre As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarPK_Trimestre.ColumnName = "PK_Trimestre"
                colvarPK_Trimestre.DataType = DbType.Int32
                colvarPK_Trimestre.MaxLength = 0
                ' AutoIncrement together with IsPrimaryKey marks this as the identity key the
                ' database assigns on insert. That is why Insert never sets PK_Trimestre, while
                ' Update must pass it to target a row.
                colvarPK_Trimestre.AutoIncrement = True
                colvarPK_Trimestre.IsNullable = False
                colvarPK_Trimestre.IsPrimaryKey = True
                colvarPK_Trimestre.IsForeignKey = False
                colvarPK_Trimestre.IsReadOnly = False

                tblSchema.Columns.Add(colvarPK_Trimestre)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDescricao.ColumnName = "Descricao"
                ' AnsiString is the non-Unicode string type. MaxLength 100 is the size the schema
                ' declares for Descricao.
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 100
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False

                tblSchema.Columns.Add(colvarDescricao)

                ' Each of the three audit pairs (Created, Modified, Deleted) is a nullable
                ' DateTime plus a 250-character AnsiString name column.
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                tblSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                tblSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                tblSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                tblSchema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                tblSchema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tblSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                tblSchema.Columns.Add(colvarDeletedBy)

                ' Once this assignment runs, the BaseSchema null check in Schema stops calling
                ' SetSQLProps.
                BaseSchema = tblSchema
                ' add this schema to the provider
                '  so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_Trimestre", tblSchema)
            End If
        End Sub
        ''' <summary>
        ''' Returns a Query over this table, built from the shared schema, which is created first if
        ''' needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"
        ''' <summary>
        ''' The key is writable by hand; Update relies on this to point an existing row's values at
        ''' the right PK_Trimestre.
        ''' </summary>
        <XmlAttribute("PK_Trimestre")> _
        Public Property PK_Trimestre() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Trimestre)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Trimestre, value)
            End Set
        End Property

        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim result As DateTime
                ' A null column reads back as 1900-01-01 rather than failing, so a caller cannot
                ' tell null from that date without checking CreatedOnHasValue.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If columnValue Is Nothing Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                ' The setter always stores a concrete date. The column can only be cleared to null
                ' by setting CreatedOnHasValue to False.
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Reports whether CreatedOn is null. XmlIgnore keeps this flag out of the XML form, where
        ''' only the date attribute appears.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' False writes Nothing, which makes the column null. True only fills an empty
                ' column and leaves an existing date alone. Example: if CreatedOn is null, setting
                ' True stores 1900-01-01, which the getter then returns, and setting True again
                ' changes nothing.
                Dim colValOrig As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not colValOrig.HasValue Then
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
                ' Uses the same null handling as CreatedOn: a null column reads as 1900-01-01.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If columnValue Is Nothing Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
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
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Follows the same rules as CreatedOnHasValue: False clears the column, and True
                ' fills only a null column with 1900-01-01.
                Dim colValOrig As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not colValOrig.HasValue Then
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
                Dim result As DateTime
                ' Uses the same null handling as CreatedOn: a null column reads as 1900-01-01.
                Dim columnValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If columnValue Is Nothing Then
                    result = New DateTime(1900, 1, 1)
                Else
                    result = columnValue.Value
                End If
                Return result
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Follows the same rules as CreatedOnHasValue: False clears the column, and True
                ' fills only a null column with 1900-01-01.
                Dim colValOrig As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not colValOrig.HasValue Then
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


#Region "Typed Columns"

        ''' <summary>
        ''' These indexes follow the Add order in GetTableSchema, from 0 for PK_Trimestre through 7
        ''' for DeletedBy. Going through Schema means each accessor builds the schema if it does not
        ''' exist yet.
        ''' </summary>
        Public Shared ReadOnly Property PK_TrimestreColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property


        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property


        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property


        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property


        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property


        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property


        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property


        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property


#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column-name strings that every property accessor passes to the base class.
        ''' They must match the ColumnName values in the schema exactly.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            ''' <summary>
            ''' These are plain shared fields, not constants, and each accessor reads the name at
            ''' the moment it is called.
            ''' </summary>
            Public Shared PK_Trimestre As String = "PK_Trimestre"
            Public Shared Descricao As String = "Descricao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region



#Region "Shared Insert"
        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The constructor marks this instance new, so Save issues an insert, and the identity
            ' column supplies the key. Every date argument is stored as given, so no date column
            ' can be left null through this helper; passing Nothing for a DateTime gives
            ' DateTime.MinValue.
            Dim item As New D_Trimestre()

            item.Descricao = varDescricao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' Save receives the acting user's name: inside a web request it comes from the HTTP
            ' user, and otherwise from the current thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub
#End Region

#Region "Shared Update"
        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Trimestre As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a fresh object instead of loading the row, so every column is set from the
            ' arguments. A caller must pass the current values of any columns it does not intend
            ' to change.
            Dim item As New D_Trimestre()

            item.PK_Trimestre = varPK_Trimestre

            item.Descricao = varDescricao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Without this, the MarkNew in the constructor would make Save insert a new row. With
            ' it, Save updates the row keyed by varPK_Trimestre.
            item.IsNew = False

            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

    End Class

End Namespace
