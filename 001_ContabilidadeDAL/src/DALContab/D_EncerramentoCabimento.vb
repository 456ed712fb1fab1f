' Maps the dbo.D_EncerramentoCabimento table for the SubSonic data layer, with a collection type
' that filters its loaded rows in memory and an active-record type whose instances each hold one
' row. Every instance path starts with SetSQLProps, which builds the table schema once and
' registers it with the "SubSonicProviderContabilidade" provider. The typed properties, the
' positional column accessors and CreateQuery all read from that shared schema. Nullable columns
' are exposed as plain values that substitute a default for database null, each paired with a
' HasValue property that reads or sets the null. The shared Insert and Update methods fill a fresh
' instance and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
#Region "D_EncerramentoCabimento Class"
''' <summary>
''' Strongly-typed collection for the D_EncerramentoCabimento class.
''' </summary>
<Serializable()> _
Partial Public Class D_EncerramentoCabimentoCollection
    Inherits ActiveList(Of D_EncerramentoCabimento, D_EncerramentoCabimentoCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Prunes the loaded items in place against the conditions in the inherited wheres list and
    ''' returns this same instance. An item survives only if it passes every condition. Only
    ''' Comparison.Equals is evaluated, so a condition with any other comparison never removes
    ''' anything. Example: items with AnoEncerramento 2019, 2020 and 2019, and one Equals 2019
    ''' condition: index 2 is kept, index 1 is removed and index 0 is kept, leaving two items.
    ''' </summary>
    Public Function Filter() As D_EncerramentoCabimentoCollection
        ' Walks from the last index down to 0 so that removing the item at index i does not shift
        ' the positions of the items still to be checked.
        Dim i As Integer = Me.Count - 1

        Do While i >= 0
            Dim item = Me.Item(i)

            ' Conditions are tried in order until one fails; with an empty wheres list every item
            ' is kept.
            For Each w As Where In wheres
                Dim remove As Boolean = False
                ' Reflection lookup by the condition's ColumnName, which is case-sensitive, so the
                ' name must match a public property of the item exactly, as the Columns names do.
                Dim p = item.GetType.GetProperty(w.ColumnName)

                If p.CanRead Then
                    ' Reads through the public property, so a null nullable column arrives as that
                    ' property's default (0, False or 1 January 1900). An Equals 0 condition
                    ' therefore also keeps rows whose column is null.
                    Dim val = p.GetValue(item, Nothing)

                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals on boxed values needs the same type as well as the
                            ' same value: Integer 2019 matches a parameter of Integer 2019 but not
                            ' Long 2019 or the string "2019".
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    ' Once the item is removed, Exit For skips the remaining conditions, since
                    ' there is nothing left to test.
                    Me.Remove(item)
                    Exit For
                End If
            Next
            i = i - 1
        Loop
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the D_EncerramentoCabimento table.
''' </summary>
<Serializable()> _
Partial Public Class D_EncerramentoCabimento
    Inherits ActiveRecord(Of D_EncerramentoCabimento)

#Region ".ctors and Default Settings"

#Region "EmptyConstructor"

#Region "EmptyConstructor"

    Public Sub New()


        'Force a call to SetSQLProps which will set database specific properties for this object (tablename, primarykey, sequence etc.
        SetSQLProps()
        ' Defaults are applied before MarkNew; the useDatabaseDefaults constructor does not run
        ' this step.
        InitSetDefaults()

        'new objects need to "MarkNew" so the Save
        'command knows to Insert vs. Update
        MarkNew()
    End Sub

#End Region

#End Region 'End EmptyConstructor

#Region "useDatabaseDefaults Constructor"

#Region "useDatabaseDefaults Constructor"

    ''' <summary>
    ''' Creates a new, unsaved row without InitSetDefaults. ForceDefaults runs only when
    ''' useDatabaseDefaults is True, so with False no defaults step runs here at all.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()

        If useDatabaseDefaults Then
            ForceDefaults()
        End If

        MarkNew()
    End Sub

#End Region

#End Region 'End useDatabaseDefaults Constructor

    ''' <summary>
    ''' The single place where SetDefaults is reached, shared by the parameterless, key and
    ''' column-value constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

#Region "PrimaryKey Constructor"
    ''' <summary>
    ''' Loads an existing row by its primary key value. MarkNew is not called here, so the
    ''' new-or-existing state is whatever LoadByKey leaves.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub
#End Region

#Region "Constructor with Column Name and Column Data"

    ''' <summary>
    ''' Constructs a new instance of <see cref="D_EncerramentoCabimento"/> class.
    ''' </summary>
    ''' <param name="columnName">    The column to filter on. </param>
    ''' <param name="columnValue">   The value the column must match to be loaded. </param>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Call SetSQLProps()
        Call InitSetDefaults()
        ' Loads the row whose columnName column equals columnValue. columnName is expected to be
        ' one of the names in the Columns structure.
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#End Region 'End .ctors and Default Settings

#Region "Schema Accessor"

    ''' <summary>
    ''' Every constructor calls this first, so the shared schema exists before any column value is
    ''' read, set or loaded.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema lazily on first access, so the shared column accessors and CreateQuery
    ''' work even before any instance has been created.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()

        ' Makes schema construction run once per type; later calls return without rebuilding or
        ' re-registering the schema.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_EncerramentoCabimento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            '-- Column: PK_EncerramentoCabimento ---------
            Dim _PK_EncerramentoCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _PK_EncerramentoCabimento.ColumnName = "PK_EncerramentoCabimento"
            _PK_EncerramentoCabimento.DataType = DbType.Int32
            _PK_EncerramentoCabimento.MaxLength = 0
            ' The database assigns this auto-increment key, which is why Insert never sets it.
            _PK_EncerramentoCabimento.AutoIncrement = True
            _PK_EncerramentoCabimento.IsNullable = False
            _PK_EncerramentoCabimento.IsPrimaryKey = True
            _PK_EncerramentoCabimento.IsForeignKey = False
            _PK_EncerramentoCabimento.IsReadOnly = False
            ' Columns are added in table order. The typed column accessors further down read them
            ' by position 0 to 10, so reordering these Add calls changes what those accessors
            ' return.
            schema.Columns.Add(_PK_EncerramentoCabimento)

            '-- Column: FK_RelacaoNec ---------
            Dim _FK_RelacaoNec As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _FK_RelacaoNec.ColumnName = "FK_RelacaoNec"
            _FK_RelacaoNec.DataType = DbType.Int32
            _FK_RelacaoNec.MaxLength = 0
            _FK_RelacaoNec.AutoIncrement = False
            _FK_RelacaoNec.IsNullable = True
            _FK_RelacaoNec.IsPrimaryKey = False
            _FK_RelacaoNec.IsForeignKey = False
            _FK_RelacaoNec.IsReadOnly = False
            schema.Columns.Add(_FK_RelacaoNec)

            '-- Column: RegistoASE ---------
            Dim _RegistoASE As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _RegistoASE.ColumnName = "RegistoASE"
            _RegistoASE.DataType = DbType.Boolean
            _RegistoASE.MaxLength = 0
            _RegistoASE.AutoIncrement = False
            _RegistoASE.IsNullable = True
            _RegistoASE.IsPrimaryKey = False
            _RegistoASE.IsForeignKey = False
            _RegistoASE.IsReadOnly = False
            schema.Columns.Add(_RegistoASE)

            '-- Column: AnoEncerramento ---------
            Dim _AnoEncerramento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _AnoEncerramento.ColumnName = "AnoEncerramento"
            _AnoEncerramento.DataType = DbType.Int32
            _AnoEncerramento.MaxLength = 0
            _AnoEncerramento.AutoIncrement = False
            _AnoEncerramento.IsNullable = True
            _AnoEncerramento.IsPrimaryKey = False
            _AnoEncerramento.IsForeignKey = False
            _AnoEncerramento.IsReadOnly = False
            schema.Columns.Add(_AnoEncerramento)

            '-- Column: FK_Escola ---------
            Dim _FK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _FK_Escola.ColumnName = "FK_Escola"
            _FK_Escola.DataType = DbType.Int32
            _FK_Escola.MaxLength = 0
            _FK_Escola.AutoIncrement = False
            _FK_Escola.IsNullable = True
            _FK_Escola.IsPrimaryKey = False
            _FK_Escola.IsForeignKey = False
            _FK_Escola.IsReadOnly = False
            schema.Columns.Add(_FK_Escola)

            '-- Column: CreatedOn ---------
            Dim _CreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _CreatedOn.ColumnName = "CreatedOn"
            _CreatedOn.DataType = DbType.DateTime
            _CreatedOn.MaxLength = 0
            _CreatedOn.AutoIncrement = False
            _CreatedOn.IsNullable = True
            _CreatedOn.IsPrimaryKey = False
            _CreatedOn.IsForeignKey = False
            _CreatedOn.IsReadOnly = False
            schema.Columns.Add(_CreatedOn)

            '-- Column: CreatedBy ---------
            Dim _CreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _CreatedBy.ColumnName = "CreatedBy"
            _CreatedBy.DataType = DbType.AnsiString
            ' The audit "By" columns are AnsiString with at most 250 characters.
            _CreatedBy.MaxLength = 250
            _CreatedBy.AutoIncrement = False
            _CreatedBy.IsNullable = True
            _CreatedBy.IsPrimaryKey = False
            _CreatedBy.IsForeignKey = False
            _CreatedBy.IsReadOnly = False
            schema.Columns.Add(_CreatedBy)

            '-- Column: ModifiedOn ---------
            Dim _ModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _ModifiedOn.ColumnName = "ModifiedOn"
            _ModifiedOn.DataType = DbType.DateTime
            _ModifiedOn.MaxLength = 0
            _ModifiedOn.AutoIncrement = False
            _ModifiedOn.IsNullable = True
            _ModifiedOn.IsPrimaryKey = False
            _ModifiedOn.IsForeignKey = False
            _ModifiedOn.IsReadOnly = False
            schema.Columns.Add(_ModifiedOn)

            '-- Column: ModifiedBy ---------
            Dim _ModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _ModifiedBy.ColumnName = "ModifiedBy"
            _ModifiedBy.DataType = DbType.AnsiString
            _ModifiedBy.MaxLength = 250
            _ModifiedBy.AutoIncrement = False
            _ModifiedBy.IsNullable = True
            _ModifiedBy.IsPrimaryKey = False
            _ModifiedBy.IsForeignKey = False
            _ModifiedBy.IsReadOnly = False
            schema.Columns.Add(_ModifiedBy)

            '-- Column: DeletedOn ---------
            Dim _DeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _DeletedOn.ColumnName = "DeletedOn"
            _DeletedOn.DataType = DbType.DateTime
            _DeletedOn.MaxLength = 0
            _DeletedOn.AutoIncrement = False
            _DeletedOn.IsNullable = True
            _DeletedOn.IsPrimaryKey = False
            _DeletedOn.IsForeignKey = False
            _DeletedOn.IsReadOnly = False
            schema.Columns.Add(_DeletedOn)

            '-- Column: DeletedBy ---------
            Dim _DeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            _DeletedBy.ColumnName = "DeletedBy"
            _DeletedBy.DataType = DbType.AnsiString
            _DeletedBy.MaxLength = 250
            _DeletedBy.AutoIncrement = False
            _DeletedBy.IsNullable = True
            _DeletedBy.IsPrimaryKey = False
            _DeletedBy.IsForeignKey = False
            _DeletedBy.IsReadOnly = False
            schema.Columns.Add(_DeletedBy)

            ' Once BaseSchema is assigned, the Schema property treats the schema as built and no
            ' longer calls SetSQLProps.
            BaseSchema = schema
            'This is now complete.  You can use it to instantiate a BaseQuery object, below.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_EncerramentoCabimento", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a new SubSonic Query over this table; going through Schema builds the schema first
    ''' if it does not exist yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Properties"

    <XmlAttribute("PK_EncerramentoCabimento")> _
    Public Property PK_EncerramentoCabimento() As Integer
        Get
            ' The key is read as a non-nullable Integer, matching its IsNullable = False
            ' declaration, so it has no HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_EncerramentoCabimento)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncerramentoCabimento, value)
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNec")> _
    Public Property FK_RelacaoNec() As Integer
        Get
            ' A database null is returned as 0, so a 0 here can mean either null or a stored 0;
            ' FK_RelacaoNecHasValue tells them apart.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNec)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNec, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_RelacaoNecHasValue() As Boolean
        Get
            ' True when the column holds any value. Like every HasValue property, it is kept out
            ' of XML output by XmlIgnore.
            Return Not GetColumnValue(Of Integer?)(Columns.FK_RelacaoNec) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores null. Setting True stores 0 only when the column is null and
            ' leaves an existing value alone. Example: with 7 stored, setting True keeps 7,
            ' setting False stores null, and setting True again stores 0.
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNec)
            If Not value Then
                SetColumnValue(Columns.FK_RelacaoNec, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_RelacaoNec, 0)
            End If
        End Set
    End Property

    <XmlAttribute("RegistoASE")> _
    Public Property RegistoASE() As Boolean
        Get
            ' A null reads as False, so a stored False and null look the same; RegistoASEHasValue
            ' separates them.
            Dim result As Boolean? = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If Not result.HasValue Then
                Return False
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.RegistoASE, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RegistoASEHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Boolean?)(Columns.RegistoASE) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rule as FK_RelacaoNecHasValue, with False as the value stored when
            ' a null column is switched on.
            Dim val As Boolean? = GetColumnValue(Of Boolean?)(Columns.RegistoASE)
            If Not value Then
                SetColumnValue(Columns.RegistoASE, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.RegistoASE, False)
            End If
        End Set
    End Property

    <XmlAttribute("AnoEncerramento")> _
    Public Property AnoEncerramento() As Integer
        Get
            ' A null reads as 0; AnoEncerramentoHasValue distinguishes a stored 0 from null.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerramento)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEncerramento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoEncerramentoHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.AnoEncerramento) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores null; setting True stores 0 only when the column is currently
            ' null.
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerramento)
            If Not value Then
                SetColumnValue(Columns.AnoEncerramento, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.AnoEncerramento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A null reads as 0; FK_EscolaHasValue distinguishes a stored 0 from null.
            Dim result As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            ' Setting False stores null; setting True stores 0 only when the column is currently
            ' null.
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not result.HasValue Then
                ' A null date reads as 1 January 1900, so that date and null look the same through
                ' this getter. The same substitution applies to ModifiedOn and DeletedOn, and only
                ' the HasValue property separates the two cases.
                Return New DateTime(1900, 1, 1)
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                ' Switching a null date on stores 1 January 1900, the same value the getter shows
                ' for null, so CreatedOn reads the same before and after; only CreatedOnHasValue
                ' changes.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns get no default substitution and no HasValue companion; the value
            ' comes back exactly as GetColumnValue returns it.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not result.HasValue Then
                ' A null reads as 1 January 1900; ModifiedOnHasValue tells it apart from a stored
                ' date.
                Return New DateTime(1900, 1, 1)
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                ' Switching a null date on stores 1 January 1900, the value the getter already
                ' shows for null.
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
            Dim result As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not result.HasValue Then
                ' A null reads as 1 January 1900; DeletedOnHasValue tells it apart from a stored
                ' date.
                Return New DateTime(1900, 1, 1)
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
        End Get
        Set(ByVal value As Boolean)
            Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                ' Switching a null date on stores 1 January 1900, the value the getter already
                ' shows for null.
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

#Region "Methods"

#Region "Insert"
    ''' <summary>
    ''' Inserts one row. The parameterless constructor marks the item new, every non-key column is
    ''' assigned from the arguments, and Save writes it. All values go through the non-nullable
    ''' setters, so this method cannot store a null in any column. For example, passing 0 for
    ''' varFK_Escola stores 0, not null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_RelacaoNec As Integer, ByVal varRegistoASE As Boolean, ByVal varAnoEncerramento As Integer, ByVal varFK_Escola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New D_EncerramentoCabimento()

        item.FK_RelacaoNec = varFK_RelacaoNec
        item.RegistoASE = varRegistoASE
        item.AnoEncerramento = varAnoEncerramento
        item.FK_Escola = varFK_Escola
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy


        ' Save is given a user name: the HTTP request's user when running inside a web request,
        ' otherwise the name of the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Update"

    ''' <summary>
    ''' Writes to the row whose key is varPK_EncerramentoCabimento without reading it first. Every
    ''' non-key property is assigned from the arguments rather than taken from the stored row.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncerramentoCabimento As Integer, ByVal varFK_RelacaoNec As Integer, ByVal varRegistoASE As Boolean, ByVal varAnoEncerramento As Integer, ByVal varFK_Escola As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New D_EncerramentoCabimento()

        item.PK_EncerramentoCabimento = varPK_EncerramentoCabimento
        item.FK_RelacaoNec = varFK_RelacaoNec
        item.RegistoASE = varRegistoASE
        item.AnoEncerramento = varAnoEncerramento
        item.FK_Escola = varFK_Escola
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' A freshly constructed instance counts as new. Clearing IsNew makes Save update the row
        ' with the given key instead of inserting another one.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each positional accessor returns Schema.Columns at a fixed index that must match the Add
    ''' order in GetTableSchema, starting with 0 for the key.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncerramentoCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property RegistoASEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property AnoEncerramentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
#End Region

#Region "Columns Struct"

    Partial Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance field, and x is the only one
        ''' here; the shared strings that follow hold the column names.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These names must match both the database columns and the property names, because Filter
        ''' looks properties up by a condition's column name.
        ''' </summary>
        Public Shared PK_EncerramentoCabimento As String = "PK_EncerramentoCabimento"
        Public Shared FK_RelacaoNec As String = "FK_RelacaoNec"
        Public Shared RegistoASE As String = "RegistoASE"
        Public Shared AnoEncerramento As String = "AnoEncerramento"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure

#End Region

End Class
#End Region
End Namespace
