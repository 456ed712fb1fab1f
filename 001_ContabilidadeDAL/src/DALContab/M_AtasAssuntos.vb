' Maps the dbo.M_AtasAssuntos table through SubSonic. M_AtasAssuntos is an ActiveRecord whose
' table schema is built once in GetTableSchema and registered with the
' SubSonicProviderContabilidade provider, and M_AtasAssuntosCollection is its list type with an
' in-memory Filter. Every constructor calls SetSQLProps first, so the schema exists before
' defaults are applied or a row is loaded. Typed properties read and write values by the names in
' the Columns structure, while the *Column properties fetch schema columns by position and so
' depend on the order columns are added. The shared Insert and Update helpers build a record, fill
' every column and save it under the current user's name.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization
Imports System.Web

Namespace DALContab

    ''' <summary>
    ''' A strongly-typed collection of M_AtasAssuntos instances.
    ''' </summary> 
    <Serializable()> _
    Public Class M_AtasAssuntosCollection
        Inherits ActiveList(Of M_AtasAssuntos, M_AtasAssuntosCollection)

#Region "CUSTOM FILTER"

        ''' <summary>
        ''' Removes from memory every loaded entry that fails an Equals condition in the
        ''' collection's wheres, and returns the same collection. The index runs from the last item
        ''' down to zero, so removing an entry never shifts an item that has not been visited yet.
        ''' </summary>
        Public Function Filter() As M_AtasAssuntosCollection
            Dim i As Integer = MyBase.Count - 1
            Do While i >= 0
                Dim entry As M_AtasAssuntos = MyBase.Item(i)

                ' Each where's ColumnName must be a public property name of M_AtasAssuntos,
                ' matched case-sensitively by GetProperty. A condition with any comparison other
                ' than Equals never causes a removal.
                For Each whereItem As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = entry.GetType().GetProperty(whereItem.ColumnName)
                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(entry, Nothing)
                        Select Case whereItem.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares the boxed values, so the parameter must
                                ' have the same type as the property. An Integer 5 matches a
                                ' PK_AtasAssuntos of 5, but a Long 5 or the string "5" does not,
                                ' and the entry is dropped. A Nothing property value matches only
                                ' a Nothing parameter.
                                If Not Object.Equals(val, whereItem.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        MyBase.Remove(entry)
                        ' The entry is already gone, so the remaining conditions are skipped
                        ' instead of being tested against a row no longer in the list.
                        Exit For
                    End If

                Next
                i -= 1
            Loop
            Return Me
        End Function
#End Region


    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_AtasAssuntos table.
    ''' </summary>
    <Serializable()> _
    Public Class M_AtasAssuntos
        Inherits ActiveRecord(Of M_AtasAssuntos)

#Region ".ctors and Default Settings"
        ''' <summary>
        ''' Creates a new, unsaved record with the values applied by SetDefaults. The schema is set
        ''' up first because column access needs it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Creates a new record without calling SetDefaults; when useDatabaseDefaults is True,
        ''' ForceDefaults is applied instead. Either way the record is marked new, so Save inserts
        ''' it.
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
        ''' Loads the row whose primary key PK_AtasAssuntos equals keyID. Defaults are set first and
        ''' then replaced by the loaded values.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row where columnName equals columnValue, in the same order as the key
        ''' constructor: schema, then defaults, then load.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared entry point used by every constructor and by Schema, so the table definition
        ''' exists before any column is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
        ''' *Column properties work before any instance exists.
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
        ''' Builds the column list only once; the IsSchemaInitialized guard stops repeated
        ''' constructor calls from registering the table again. The order of the Add calls fixes the
        ''' indexes used by the *Column properties: PK_AtasAssuntos is 0, Descricao 1, CreatedOn 2,
        ''' and so on up to DeletedBy at 7.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tableDef As TableSchema.Table = New TableSchema.Table("M_AtasAssuntos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tableDef.Columns = New TableSchema.TableColumnCollection()
                tableDef.SchemaName = "dbo"
                'columns

                Dim colvarPKAtasAssuntos As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarPKAtasAssuntos.ColumnName = "PK_AtasAssuntos"
                colvarPKAtasAssuntos.DataType = DbType.Int32
                colvarPKAtasAssuntos.MaxLength = 0
                ' The key is an identity value generated by the database, so Insert never sets it,
                ' and a new record's key is known only after Save.
                colvarPKAtasAssuntos.AutoIncrement = True
                colvarPKAtasAssuntos.IsNullable = False
                colvarPKAtasAssuntos.IsPrimaryKey = True
                colvarPKAtasAssuntos.IsForeignKey = False
                colvarPKAtasAssuntos.IsReadOnly = False
                tableDef.Columns.Add(colvarPKAtasAssuntos)

                Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarDescricao.ColumnName = "Descricao"
                ' AnsiString with MaxLength 255 describes a non-Unicode text column. Every column
                ' except the key is declared nullable.
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 255
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                tableDef.Columns.Add(colvarDescricao)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tableDef.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tableDef.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tableDef.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tableDef.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tableDef.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableDef)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tableDef.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned here, so from this point the Schema property returns this
                ' table definition instead of building it again.
                BaseSchema = tableDef
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AtasAssuntos", tableDef)
            End If
        End Sub

        ''' <summary>
        ''' Returns a SubSonic Query bound to this table, building the schema first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        <XmlAttribute("PK_AtasAssuntos")> _
        Public Property PK_AtasAssuntos() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_AtasAssuntos)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_AtasAssuntos, value)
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
                ' A database NULL reads as 1 January 1900, so this property alone cannot tell NULL
                ' from that date; CreatedOnHasValue reports which it is.
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Setting False stores NULL. Setting True stores 1 January 1900 only when the
                ' column is NULL, so an existing date is kept: a CreatedOn of 5 March stays 5
                ' March.
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                    Return
                End If

                If value Then
                    Dim isNull As Boolean = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
                    If isNull Then
                        SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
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
                ' Reads NULL as 1 January 1900, in the same way as CreatedOn; check
                ' ModifiedOnHasValue to tell the two apart.
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                    Return
                End If

                If value Then
                    Dim isNull As Boolean = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
                    If isNull Then
                        SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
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
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                ' Follows the same rules as CreatedOnHasValue: False stores NULL, and True fills
                ' in 1 January 1900 only when DeletedOn is NULL.
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                    Return
                End If

                If value Then
                    Dim isNull As Boolean = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing
                    If isNull Then
                        SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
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

#Region "Columns Struct"
        Public Structure Columns
            ''' <summary>
            ''' A VB Structure must declare at least one instance member, so this field lets Columns
            ''' exist as a holder of shared name constants.
            ''' </summary>
            Dim x As Integer
            ''' <summary>
            ''' These names are the keys passed to GetColumnValue and SetColumnValue, and they must
            ''' match the ColumnName values set in GetTableSchema.
            ''' </summary>
            Public Shared PK_AtasAssuntos As String = "PK_AtasAssuntos"
            Public Shared Descricao As String = "Descricao"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
        End Structure

#End Region

#Region "Shared Insert / Update"
        ''' <summary>
        ''' Inserts one row with every column except the generated key. The date parameters are
        ''' non-nullable DateTime, so a row inserted this way always gets dates and never NULL. To
        ''' store NULL, use an instance and set the matching HasValue property to False.
        ''' </summary>
        Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New M_AtasAssuntos()

            item.Descricao = varDescricao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Under ASP.NET the audit name comes from the request's user; otherwise it comes from
            ' the current thread's principal.
            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row with key varPK_AtasAssuntos, including the Created*
        ''' columns. The values come from a freshly built object, not a loaded one, so any column
        ''' left out would be written with its default.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_AtasAssuntos As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New M_AtasAssuntos()

            item.PK_AtasAssuntos = varPK_AtasAssuntos

            item.Descricao = varDescricao

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew makes Save issue an update on the given key instead of an insert.
            item.IsNew = False

            If (HttpContext.Current IsNot Nothing) Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns"
        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                ' Positional lookup: index 1 is Descricao only while GetTableSchema adds the
                ' columns in their current order.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property PK_AtasAssuntosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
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
                ' Index 7 is the last column added in GetTableSchema.
                Return Schema.Columns(7)
            End Get
        End Property

#End Region

    End Class
End Namespace
