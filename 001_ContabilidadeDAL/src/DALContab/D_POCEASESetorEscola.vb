' Maps one row of the D_POCEASESetorEscola table, served by the SubSonicProviderContabilidade data
' provider, to an object that can be loaded, edited and saved. The table layout is built once in
' GetTableSchema, stored in the shared BaseSchema and registered with the provider. Every
' constructor and the Schema property run that step first, so the layout exists before any column
' is read or written. Typed properties read and write row values by name through GetColumnValue
' and SetColumnValue, using the names in the Columns structure. Paired HasValue properties report
' and control whether a nullable column is null. The shared Insert and Update methods fill a fresh
' instance from plain arguments and save it under the current identity name, and the *Column
' properties hand out schema columns by position.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_POCEASESetorEscola table.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCEASESetorEscola
        Inherits ActiveRecord(Of D_POCEASESetorEscola)

#Region " Constructors "

        ''' <summary>
        ''' Creates an unsaved record in three steps: build the schema, apply the SetDefaults
        ''' values, then MarkNew so that a later Save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Unlike the parameterless constructor, this one never calls SetDefaults. With True it
        ''' calls ForceDefaults instead; with False the columns keep whatever the base class starts
        ''' them with. In both cases the record is still marked new.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub


        ''' <summary>
        ''' Runs the base-class SetDefaults. Three of the four constructors call it, always after
        ''' SetSQLProps; the Boolean constructor does not.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by its primary key, PK_POCEASESetorEscola. Defaults are applied
        ''' first, and then LoadByKey fills the record from the matching row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the record by any column. columnName should be one of the Columns names; for
        ''' example, Columns.CodigoEscola with 1234 looks for the row whose CodigoEscola is 1234.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region " Schema and Query Accessor  "


        ''' <summary>
        ''' This is the entry point every constructor calls. It only delegates to GetTableSchema,
        ''' which does nothing once the layout has been built.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Lazy accessor for the shared layout. If BaseSchema is still Nothing it builds it, so
        ''' static callers such as CreateQuery and the *Column properties work even before any
        ''' instance exists.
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
        ''' Builds the layout only while IsSchemaInitialized is False; otherwise the existing
        ''' BaseSchema is reused. The twelve columns are added in a fixed order, and the *Column
        ''' properties depend on that order by index.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEASESetorEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Starts from an empty column collection. The Add calls below fill it in order,
                ' giving the columns indexes 0 to 11.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKPOCEASESetorEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Column 0 is the identity key. AutoIncrement and IsPrimaryKey mark it as assigned
                ' by the database, which is why Insert never sets it and Update must.
                colvarPKPOCEASESetorEscola.ColumnName = "PK_POCEASESetorEscola"
                colvarPKPOCEASESetorEscola.DataType = DbType.Int32
                colvarPKPOCEASESetorEscola.MaxLength = 0
                colvarPKPOCEASESetorEscola.AutoIncrement = True
                colvarPKPOCEASESetorEscola.IsNullable = False
                colvarPKPOCEASESetorEscola.IsPrimaryKey = True
                colvarPKPOCEASESetorEscola.IsForeignKey = False
                colvarPKPOCEASESetorEscola.IsReadOnly = False
                schema.Columns.Add(colvarPKPOCEASESetorEscola)

                Dim colvarFKPoceAseSetor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Column 1. Although it is named like a foreign key, it is flagged IsForeignKey
                ' False, as is every column here. The schema therefore records no relationship,
                ' and the Ancestors region stays empty.
                colvarFKPoceAseSetor.ColumnName = "FK_PoceAseSetor"
                colvarFKPoceAseSetor.DataType = DbType.Int32
                colvarFKPoceAseSetor.MaxLength = 0
                colvarFKPoceAseSetor.AutoIncrement = False
                ' The column is nullable in the database, which is why its property is paired with
                ' FK_PoceAseSetorHasValue.
                colvarFKPoceAseSetor.IsNullable = True
                colvarFKPoceAseSetor.IsPrimaryKey = False
                colvarFKPoceAseSetor.IsForeignKey = False
                colvarFKPoceAseSetor.IsReadOnly = False
                schema.Columns.Add(colvarFKPoceAseSetor)

                Dim colvarFKEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarFKEscolaAgrupamento.ColumnName = "FK_EscolaAgrupamento"
                colvarFKEscolaAgrupamento.DataType = DbType.Int32
                colvarFKEscolaAgrupamento.MaxLength = 0
                colvarFKEscolaAgrupamento.AutoIncrement = False
                colvarFKEscolaAgrupamento.IsNullable = True
                colvarFKEscolaAgrupamento.IsPrimaryKey = False
                colvarFKEscolaAgrupamento.IsForeignKey = False
                colvarFKEscolaAgrupamento.IsReadOnly = False
                schema.Columns.Add(colvarFKEscolaAgrupamento)

                Dim colvarCodigoEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Column 3 is a nullable integer. Like columns 1 and 2 it has MaxLength 0, because
                ' a length only applies to the string columns.
                colvarCodigoEscola.ColumnName = "CodigoEscola"
                colvarCodigoEscola.DataType = DbType.Int32
                colvarCodigoEscola.MaxLength = 0
                colvarCodigoEscola.AutoIncrement = False
                colvarCodigoEscola.IsNullable = True
                colvarCodigoEscola.IsPrimaryKey = False
                colvarCodigoEscola.IsForeignKey = False
                colvarCodigoEscola.IsReadOnly = False
                schema.Columns.Add(colvarCodigoEscola)

                Dim colvarCodigoPOCEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCodigoPOCEscola.ColumnName = "CodigoPOCEscola"
                ' Column 4. AnsiString is a non-Unicode string type, here with room for 50
                ' characters; NomeEscola allows 100 and the *By columns allow 250.
                colvarCodigoPOCEscola.DataType = DbType.AnsiString
                colvarCodigoPOCEscola.MaxLength = 50
                colvarCodigoPOCEscola.AutoIncrement = False
                colvarCodigoPOCEscola.IsNullable = True
                colvarCodigoPOCEscola.IsPrimaryKey = False
                colvarCodigoPOCEscola.IsForeignKey = False
                colvarCodigoPOCEscola.IsReadOnly = False
                schema.Columns.Add(colvarCodigoPOCEscola)

                Dim colvarNomeEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarNomeEscola.ColumnName = "NomeEscola"
                colvarNomeEscola.DataType = DbType.AnsiString
                colvarNomeEscola.MaxLength = 100
                colvarNomeEscola.AutoIncrement = False
                colvarNomeEscola.IsNullable = True
                colvarNomeEscola.IsPrimaryKey = False
                colvarNomeEscola.IsForeignKey = False
                colvarNomeEscola.IsReadOnly = False
                schema.Columns.Add(colvarNomeEscola)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Columns 6 to 11 form three nullable pairs of DateTime and user name, for
                ' creation, modification and deletion.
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

                ' After this assignment, Schema returns the built table without rebuilding it.
                BaseSchema = schema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEASESetorEscola", schema)
            End If
        End Sub

#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Returns a new SubSonic Query over this table. Going through Schema makes sure the layout
        ''' exists even when no record has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"

        ''' <summary>
        ''' The key is not nullable, so it has no HasValue pair. Update sets it to choose which row
        ''' to change.
        ''' </summary>
        <XmlAttribute("PK_POCEASESetorEscola")> _
        Public Property PK_POCEASESetorEscola() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_POCEASESetorEscola)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_POCEASESetorEscola, value)
            End Set
        End Property

        <XmlAttribute("FK_PoceAseSetor")> _
        Public Property FK_PoceAseSetor() As Integer
            Get
                ' Reads the column as Nullable(Of Integer). When it is null, Return Nothing in an
                ' Integer property yields 0, so a null and a stored 0 look the same here; use
                ' FK_PoceAseSetorHasValue to tell them apart.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Integer)
                ' Every Integer, including 0, is stored as a value, so this setter can never make
                ' the column null. Only the HasValue setter can do that.
                SetColumnValue(Columns.FK_PoceAseSetor, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of XML. As a result, a null column serializes through
        ''' FK_PoceAseSetor as 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_PoceAseSetorHasValue() As Boolean
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' The setter follows three rules. False writes null. True on a null column writes
                ' 0 as a placeholder. True on a column that already holds a value leaves it
                ' unchanged. Example: with the column null, setting True makes FK_PoceAseSetor
                ' read 0 and HasValue read True; setting False afterwards still reads 0, but
                ' HasValue reads False.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceAseSetor)
                If (Not value) Then
                    SetColumnValue(Columns.FK_PoceAseSetor, Nothing)
                ElseIf (value And Not result.HasValue) Then
                    SetColumnValue(Columns.FK_PoceAseSetor, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-reads-as-0 pattern as FK_PoceAseSetor; check FK_EscolaAgrupamentoHasValue
        ''' before trusting a 0.
        ''' </summary>
        <XmlAttribute("FK_EscolaAgrupamento")> _
        Public Property FK_EscolaAgrupamento() As Integer
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_EscolaAgrupamento, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_EscolaAgrupamentoHasValue() As Boolean
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' The same three cases apply as in FK_PoceAseSetorHasValue's setter: False nulls
                ' the column, and True fills only a null column with 0.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_EscolaAgrupamento)
                If (Not value) Then
                    SetColumnValue(Columns.FK_EscolaAgrupamento, Nothing)
                ElseIf (value And Not result.HasValue) Then
                    SetColumnValue(Columns.FK_EscolaAgrupamento, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null CodigoEscola also reads as 0; CodigoEscolaHasValue distinguishes it from a real
        ''' school code of 0.
        ''' </summary>
        <XmlAttribute("CodigoEscola")> _
        Public Property CodigoEscola() As Integer
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.CodigoEscola, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CodigoEscolaHasValue() As Boolean
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoEscola)
                If (Not value) Then
                    SetColumnValue(Columns.CodigoEscola, Nothing)
                ElseIf (value And Not result.HasValue) Then
                    SetColumnValue(Columns.CodigoEscola, 0)
                End If
            End Set
        End Property

        ''' <summary>
        ''' String columns need no HasValue pair. GetColumnValue(Of String) can return Nothing
        ''' directly, and assigning Nothing passes it to SetColumnValue, just as the HasValue
        ''' setters do to null a column.
        ''' </summary>
        <XmlAttribute("CodigoPOCEscola")> _
        Public Property CodigoPOCEscola() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCEscola)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoPOCEscola, value)
            End Set
        End Property

        <XmlAttribute("NomeEscola")> _
        Public Property NomeEscola() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeEscola)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeEscola, value)
            End Set
        End Property

        ''' <summary>
        ''' A null CreatedOn reads as 1 January 1900, not DateTime.MinValue, so code comparing dates
        ''' sees 1900 for missing values. CreatedOnHasValue tells whether the date is real.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Same rules as the integer HasValue setters, except that the placeholder written
                ' when switching on is 1 January 1900, matching what the getter returns for null.
                ' A null date set to True therefore reads the same before and after, but is now
                ' actually stored.
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If (Not value) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf (value And Not result.HasValue) Then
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

        ''' <summary>
        ''' Same 1900 fallback as CreatedOn; ModifiedOnHasValue separates a real date from a null
        ''' one.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If (Not value) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf (value And Not result.HasValue) Then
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

        ''' <summary>
        ''' Same 1900 fallback as CreatedOn; DeletedOnHasValue is the way to tell whether a deletion
        ''' date was recorded.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If result.HasValue Then
                    Return result.Value
                Else
                    Return New DateTime(1900, 1, 1)
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If result.HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If (Not value) Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf (value And Not result.HasValue) Then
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

#Region "Ancestors"

#End Region

#Region "Populate Lookups"

#End Region

#Region "ObjectDataSource support"


        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_PoceAseSetor As Integer, ByVal varFK_EscolaAgrupamento As Integer, ByVal varCodigoEscola As Integer, ByVal varCodigoPOCEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' New() has already applied SetDefaults and marked the record new, so the Save below
            ' inserts a row.
            Dim item As New D_POCEASESetorEscola()

            ' Every argument has a non-nullable type, so each nullable Integer and DateTime column
            ' receives a value. Passing 0 stores 0, and any DateTime is stored as that date; none
            ' of these columns can be left null through this method.
            item.FK_PoceAseSetor = varFK_PoceAseSetor

            item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento

            item.CodigoEscola = varCodigoEscola

            item.CodigoPOCEscola = varCodigoPOCEscola

            item.NomeEscola = varNomeEscola

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' Inside an ASP.NET request, the web user's name is passed to Save. Outside one, the
            ' name comes from the thread's current principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_POCEASESetorEscola As Integer, ByVal varFK_PoceAseSetor As Integer, ByVal varFK_EscolaAgrupamento As Integer, ByVal varCodigoEscola As Integer, ByVal varCodigoPOCEscola As String, ByVal varNomeEscola As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' Builds a detached record rather than loading the row. Every column is then assigned
            ' from the arguments, so the saved row receives all twelve values, including the
            ' Created* fields.
            Dim item As New D_POCEASESetorEscola()

            ' The key selects which existing row the Save below updates.
            item.PK_POCEASESetorEscola = varPK_POCEASESetorEscola

            item.FK_PoceAseSetor = varFK_PoceAseSetor

            item.FK_EscolaAgrupamento = varFK_EscolaAgrupamento

            item.CodigoEscola = varCodigoEscola

            item.CodigoPOCEscola = varCodigoPOCEscola

            item.NomeEscola = varNomeEscola

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' New() marked the record new; clearing IsNew makes Save treat it as an existing row
            ' identified by PK_POCEASESetorEscola, so it updates that row rather than inserting
            ' one.
            item.IsNew = False
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names as shared strings, used as keys by the typed properties and by
        ''' callers such as LoadByParam. Each one must equal the ColumnName given in GetTableSchema,
        ''' because values are looked up by that name.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A VB Structure must declare at least one instance member, and every name below is
            ''' Shared, so this field satisfies that rule.
            ''' </summary>
            Public x As Integer
            Public Shared PK_POCEASESetorEscola As String = "PK_POCEASESetorEscola"
            Public Shared FK_PoceAseSetor As String = "FK_PoceAseSetor"
            Public Shared FK_EscolaAgrupamento As String = "FK_EscolaAgrupamento"
            Public Shared CodigoEscola As String = "CodigoEscola"
            Public Shared CodigoPOCEscola As String = "CodigoPOCEscola"
            Public Shared NomeEscola As String = "NomeEscola"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region

        ''' <summary>
        ''' Positional access: index 0 is correct only because the key column is added first in
        ''' GetTableSchema. Reordering those Add calls would make these properties return the wrong
        ''' columns.
        ''' </summary>
        Public Shared ReadOnly Property PK_POCEASESetorEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_PoceAseSetorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaAgrupamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoPOCEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property NomeEscolaColumn() As TableSchema.TableColumn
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

        ''' <summary>
        ''' Index 11 is the last column added; the collection holds exactly twelve, so no higher
        ''' index exists.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

#End Region

    End Class
End Namespace
