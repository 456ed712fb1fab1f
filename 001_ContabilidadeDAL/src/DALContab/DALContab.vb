' Maps the dbo table D_POCEOutrasAtiv of the Contabilidade data provider to an ActiveRecord class,
' and pairs it with a typed list that can trim itself in memory. The record class builds its table
' schema once and registers it with the provider. Every typed property then reads and writes
' through GetColumnValue and SetColumnValue, keyed by the names in the Columns structure.
' Constructors build the schema before any defaults or loads run. The shared Insert and Update
' helpers create a record, fill its columns and save it under the current web or thread identity.
' The typed column accessors fetch schema columns by position, so they depend on the order in
' which the schema adds them.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the D_POCEOutrasAtivTipoEnsCusto class.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCEOutrasAtivTipoEnsCustoCollection
        Inherits ActiveList(Of D_POCEOutrasAtivTipoEnsCusto, D_POCEOutrasAtivTipoEnsCustoCollection)
        ''' <summary>
        ''' Empty constructor; the items come from the ActiveList base, and Filter then trims them
        ''' in place.
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        ''' Removes from this same list each item that fails any condition in wheres, and returns
        ''' the list itself rather than a new one. Conditions are matched to properties by name
        ''' through reflection, so each ColumnName must equal a public property name of the record,
        ''' as the Columns constants do.
        ''' </summary>
        Public Function Filter() As D_POCEOutrasAtivTipoEnsCustoCollection

            ' Walks from the last index down, so removing item i does not shift the items still to
            ' be visited. Example: three items with Atividade 5, 7, 5 and an Equals condition on
            ' 5; i=2 is kept, i=1 is removed, i=0 is kept, which leaves two items.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_POCEOutrasAtivTipoEnsCusto = Me(i)
                For Each wc As Where In wheres
                    ' Reset for each condition, so one failing condition is enough to drop the
                    ' item.
                    Dim remove As Boolean = False
                    'Switch that shiz
                    Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(wc.ColumnName)
                    If prop.CanRead Then
                        ' Reads the item's current value of the named property to compare with the
                        ' condition's parameter.
                        Dim val As Object = prop.GetValue(item, Nothing)
                        ' Only the Equals comparison sets remove; any other comparison leaves the
                        ' item in place. Object.Equals also compares the boxed types, so an Int32
                        ' value and an Int64 parameter of 5 count as different and the item is
                        ' removed, while Nothing against Nothing counts as equal.
                        Select Case wc.Comparison
                            Case Comparison.Equals
                                If (Not Object.Equals(val, wc.ParameterValue)) Then remove = True
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' Once the item is gone, its remaining conditions are skipped and the
                        ' outer loop moves to the next lower index.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class

#Region "D_POCEOutrasAtiv ActiveRecord"

    ''' <summary>
    ''' A class which represents the D_POCEOutrasAtiv table in the SubSonicProvider Database.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCEOutrasAtiv
        Inherits ActiveRecord(Of D_POCEOutrasAtiv)
#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Constructs a new D_POCEOutrasAtiv
        ''' </summary>
        Public Sub New()
            ' Every constructor starts by making sure the shared schema exists, before any column
            ' value is set or loaded.
            SetSQLProps()
            InitSetDefaults()
            ' Marks the record as not yet stored, so a later Save inserts a row.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Constructs a new D_POCEOutrasAtiv
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            ' With True, database column defaults are applied through ForceDefaults instead of the
            ' class defaults from SetDefaults; with False, neither kind is applied.
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Shared wrapper, so each constructor that wants class defaults makes the same call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Constructs a new D_POCEOutrasAtiv
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            ' Fills the record from the row whose primary key equals keyID; unlike the
            ' parameterless constructor, MarkNew is not called here.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Constructs a new D_POCEOutrasAtiv
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            ' Loads by any column name and value, for example Columns.Atividade and 5.
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared, so the schema belongs to the type, not to each instance, whichever constructor
        ''' runs first.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Returns a D_POCEOutrasAtiv Schema
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Lazy build for callers that reach the schema through shared members before any
                ' instance exists, such as CreateQuery or the typed column accessors.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        Private Shared Sub GetTableSchema()
            ' The guard keeps the schema from being rebuilt and registered a second time.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEOutrasAtiv", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_PoceOutraAtiv As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPK_PoceOutraAtiv.ColumnName = "PK_PoceOutraAtiv"
                colvarPK_PoceOutraAtiv.DataType = DbType.Int32
                colvarPK_PoceOutraAtiv.MaxLength = 0
                ' Auto-increment key, so the database assigns it and Insert never sets it.
                colvarPK_PoceOutraAtiv.AutoIncrement = True
                colvarPK_PoceOutraAtiv.IsNullable = False
                colvarPK_PoceOutraAtiv.IsPrimaryKey = True
                colvarPK_PoceOutraAtiv.IsForeignKey = False
                colvarPK_PoceOutraAtiv.IsReadOnly = False
                ' The order of the Add calls fixes each column's index: PK_PoceOutraAtiv is 0 and
                ' ModifiedBy is 9, which the Typed Columns accessors rely on.
                schema.Columns.Add(colvarPK_PoceOutraAtiv)

                Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAnoLetivo.ColumnName = "AnoLetivo"
                colvarAnoLetivo.DataType = DbType.Int32
                colvarAnoLetivo.MaxLength = 0
                colvarAnoLetivo.AutoIncrement = False
                ' Nullable in the table, yet the AnoLetivo property returns 0 for null;
                ' AnoLetivoHasValue is the way to tell the two apart.
                colvarAnoLetivo.IsNullable = True
                colvarAnoLetivo.IsPrimaryKey = False
                colvarAnoLetivo.IsForeignKey = False
                colvarAnoLetivo.IsReadOnly = False
                schema.Columns.Add(colvarAnoLetivo)

                Dim colvarCodigoPOCESeguncoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCESeguncoNivel.ColumnName = "CodigoPOCESeguncoNivel"
                ' AnsiString with MaxLength 50: non-Unicode text of up to 50 characters.
                colvarCodigoPOCESeguncoNivel.DataType = DbType.AnsiString
                colvarCodigoPOCESeguncoNivel.MaxLength = 50
                colvarCodigoPOCESeguncoNivel.AutoIncrement = False
                colvarCodigoPOCESeguncoNivel.IsNullable = True
                colvarCodigoPOCESeguncoNivel.IsPrimaryKey = False
                colvarCodigoPOCESeguncoNivel.IsForeignKey = False
                colvarCodigoPOCESeguncoNivel.IsReadOnly = False
                schema.Columns.Add(colvarCodigoPOCESeguncoNivel)

                Dim colvarAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarAtividade.ColumnName = "Atividade"
                colvarAtividade.DataType = DbType.Int32
                colvarAtividade.MaxLength = 0
                colvarAtividade.AutoIncrement = False
                colvarAtividade.IsNullable = True
                colvarAtividade.IsPrimaryKey = False
                colvarAtividade.IsForeignKey = False
                colvarAtividade.IsReadOnly = False
                schema.Columns.Add(colvarAtividade)

                Dim colvarCodigoPOCAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCAtividade.ColumnName = "CodigoPOCAtividade"
                colvarCodigoPOCAtividade.DataType = DbType.AnsiString
                colvarCodigoPOCAtividade.MaxLength = 50
                colvarCodigoPOCAtividade.AutoIncrement = False
                colvarCodigoPOCAtividade.IsNullable = True
                colvarCodigoPOCAtividade.IsPrimaryKey = False
                colvarCodigoPOCAtividade.IsForeignKey = False
                colvarCodigoPOCAtividade.IsReadOnly = False
                schema.Columns.Add(colvarCodigoPOCAtividade)

                Dim colvarDescricaoAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDescricaoAtividade.ColumnName = "DescricaoAtividade"
                colvarDescricaoAtividade.DataType = DbType.AnsiString
                ' Longer text limit of 100 characters, the same as CreatedBy and ModifiedBy.
                colvarDescricaoAtividade.MaxLength = 100
                colvarDescricaoAtividade.AutoIncrement = False
                colvarDescricaoAtividade.IsNullable = True
                colvarDescricaoAtividade.IsPrimaryKey = False
                colvarDescricaoAtividade.IsForeignKey = False
                colvarDescricaoAtividade.IsReadOnly = False
                schema.Columns.Add(colvarDescricaoAtividade)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' DateTime columns carry MaxLength 0, like the Int32 columns, since the length
                ' applies only to text.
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
                colvarCreatedBy.MaxLength = 100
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
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)

                ' BaseSchema is set before registration, so from here on the Schema property
                ' returns this instance without rebuilding it.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEOutrasAtiv", schema)
            End If
        End Sub

#End Region
#Region "Query Accessor"
        ''' <summary>
        ''' Creates a new Query object for this class.
        ''' </summary>
        ''' <returns></returns>
        Public Shared Function CreateQuery() As Query
            ' Goes through the Schema property, which builds the schema first if no instance has
            ' done so yet.
            Return New Query(Schema)
        End Function
#End Region

#Region "Properties"


        ''' <summary>
        ''' XmlAttribute makes each column serialize as an attribute of the record's element.
        ''' </summary>
        <XmlAttribute("PK_PoceOutraAtiv")> _
        Public Property PK_PoceOutraAtiv() As Integer
            Get
                ' Read as a plain Integer, because the key column is not nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_PoceOutraAtiv)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PoceOutraAtiv, value)
            End Set
        End Property

        <XmlAttribute("AnoLetivo")> _
        Public Property AnoLetivo() As Integer
            Get
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
                ' A null column comes back as 0 (New Integer), so 0 can mean either null or a
                ' stored zero; check AnoLetivoHasValue to know which.
                Return If(varResult Is Nothing, New Integer, varResult)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoLetivo, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this helper out of serialized output; it only reports or changes whether
        ''' AnoLetivo is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoLetivoHasValue() As Boolean
            Get
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
                Return If(varResult Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
                ' False stores Nothing, which is null. True on a null column stores 0, and True on
                ' a column that already holds a value leaves it alone. Example: with the column at
                ' 7, setting False makes it null, and setting True afterwards makes it 0, not 7.
                If Not value Then
                    SetColumnValue(Columns.AnoLetivo, Nothing)
                ElseIf value And varResult Is Nothing Then
                    SetColumnValue(Columns.AnoLetivo, New Integer)
                End If

            End Set
        End Property

        <XmlAttribute("CodigoPOCESeguncoNivel")> _
        Public Property CodigoPOCESeguncoNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCESeguncoNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoPOCESeguncoNivel, value)
            End Set
        End Property

        <XmlAttribute("Atividade")> _
        Public Property Atividade() As Integer
            Get
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.Atividade)
                ' Same null-to-0 rule as AnoLetivo.
                Return If(varResult Is Nothing, New Integer, varResult)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Atividade, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property AtividadeHasValue() As Boolean
            Get
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.Atividade)
                Return If(varResult Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                Dim varResult As Integer? = GetColumnValue(Of Integer?)(Columns.Atividade)
                ' Same rules as AnoLetivoHasValue, applied to the Atividade column.
                If Not value Then
                    SetColumnValue(Columns.Atividade, Nothing)
                ElseIf value And varResult Is Nothing Then
                    SetColumnValue(Columns.Atividade, New Integer)
                End If

            End Set
        End Property

        <XmlAttribute("CodigoPOCAtividade")> _
        Public Property CodigoPOCAtividade() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCAtividade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoPOCAtividade, value)
            End Set
        End Property

        <XmlAttribute("DescricaoAtividade")> _
        Public Property DescricaoAtividade() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoAtividade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoAtividade, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' The property type is not nullable, so a null column comes back as the fixed
                ' fallback DateTime built here; CreatedOnHasValue tells that case apart from a
                ' stored value.
                Return If(varResult Is Nothing, New DateTime(1900, 1, 1), varResult)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return If(varResult Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And varResult Is Nothing Then
                    ' Setting True on a null column writes the same fallback the getter returns,
                    ' so the two stay consistent.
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
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                ' Same fallback rule as CreatedOn.
                Return If(varResult Is Nothing, New DateTime(1900, 1, 1), varResult)
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return If(varResult Is Nothing, False, True)
            End Get
            Set(ByVal value As Boolean)
                Dim varResult As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And varResult Is Nothing Then
                    ' Same fallback as the ModifiedOn getter, as with CreatedOnHasValue.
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

#End Region

#Region "ForeignKey Properties"


#End Region

#Region "Methods"

        ''' <summary>
        ''' Takes every column but the auto-increment key. The Integer and DateTime parameters are
        ''' not nullable, so this helper cannot store null in those columns: an unset year arrives
        ''' as 0.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAnoLetivo As Integer, ByVal varCodigoPOCESeguncoNivel As String, ByVal varAtividade As Integer, ByVal varCodigoPOCAtividade As String, ByVal varDescricaoAtividade As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            ' The parameterless constructor applies class defaults and marks the item new, so Save
            ' inserts a row; every column is then overwritten below.
            Dim item As New D_POCEOutrasAtiv()

            item.AnoLetivo = varAnoLetivo
            item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
            item.Atividade = varAtividade
            item.CodigoPOCAtividade = varCodigoPOCAtividade
            item.DescricaoAtividade = varDescricaoAtividade
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Save receives the name of the web user when code runs inside a request, and the
            ' current thread principal's name otherwise.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites every column of the row with the given key, CreatedOn and CreatedBy included,
        ''' using the values passed in, without reading the row first.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PoceOutraAtiv As Integer, ByVal varAnoLetivo As Integer, ByVal varCodigoPOCESeguncoNivel As String, ByVal varAtividade As Integer, ByVal varCodigoPOCAtividade As String, ByVal varDescricaoAtividade As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New D_POCEOutrasAtiv()

            item.PK_PoceOutraAtiv = varPK_PoceOutraAtiv
            item.AnoLetivo = varAnoLetivo
            item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel
            item.Atividade = varAtividade
            item.CodigoPOCAtividade = varCodigoPOCAtividade
            item.DescricaoAtividade = varDescricaoAtividade
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            ' The constructor marked the item new; clearing IsNew makes Save update the existing
            ' row with this key instead of inserting one.
            item.IsNew = False

            ' Same identity choice as in Insert.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        Public Shared ReadOnly Property PK_PoceOutraAtivColumn() As TableSchema.TableColumn
            Get
                ' Index 0 depends on the Add order in GetTableSchema; moving a column there would
                ' make these accessors return the wrong column.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
            Get
                ' Index 1, the second column added in GetTableSchema.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoPOCESeguncoNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoPOCAtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoAtividadeColumn() As TableSchema.TableColumn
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
                ' ModifiedBy is the last of the ten columns added, at index 9.
                Return Schema.Columns(9)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column name constants used as keys by GetColumnValue and SetColumnValue, and usable as
        ''' ColumnName in Filter conditions; each must equal the ColumnName set in GetTableSchema.
        ''' </summary>
        Public Structure Columns

            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one instance member, and
            ''' shared fields do not count; this field meets that rule.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_PoceOutraAtiv As String = "PK_PoceOutraAtiv"
            Public Shared AnoLetivo As String = "AnoLetivo"
            Public Shared CodigoPOCESeguncoNivel As String = "CodigoPOCESeguncoNivel"
            Public Shared Atividade As String = "Atividade"
            Public Shared CodigoPOCAtividade As String = "CodigoPOCAtividade"
            Public Shared DescricaoAtividade As String = "DescricaoAtividade"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure

#End Region

    End Class

#End Region

End Namespace
