Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' ActiveRecord over dbo.M_Atas through the SubSonicProviderContabilidade provider. Nullable
    ''' columns are exposed as non-nullable Integer, Boolean and DateTime values with fixed
    ''' defaults, paired with XxxHasValue flags that report and control NULL.
    ''' </summary>
    <Serializable()> _
    Public Class M_Atas
        Inherits ActiveRecord(Of M_Atas)
#Region ".ctors and Default Settings "

        ''' <summary>
        ''' Fresh record for insertion. The schema is set up first because SetDefaults and all later
        ''' column access need it; the defaults come next, and MarkNew last so that Save inserts.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            ' InitSetDefaults applies SetDefaults here. The Boolean constructor skips it, so this
            ' is the point where the default-initialised and the unset paths split.
            InitSetDefaults()
            MarkNew()
        End Sub
        ''' <summary>
        ''' With useDatabaseDefaults False, neither SetDefaults nor ForceDefaults runs, so columns
        ''' start unset. With True, ForceDefaults runs instead of SetDefaults. Both paths end in
        ''' MarkNew, so Save inserts.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            ' Schema setup still comes first on this path, because ForceDefaults and MarkNew both
            ' work against the shared table description.
            SetSQLProps()
            If useDatabaseDefaults Then
                ' ForceDefaults runs only when the caller passes True. With False, every column
                ' stays unset until a property writes it.
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' This private wrapper is the only route to SetDefaults in this class. The parameterless,
        ''' key and column constructors call it; the Boolean constructor does not, which is how that
        ''' constructor leaves columns unset.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads the row whose primary key equals keyID. MarkNew is not called here, so whether the
        ''' record counts as new after the load is left to LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            ' Defaults are applied before the load, so any column the load assigns replaces its
            ' default.
            InitSetDefaults()
            ' keyID is typed Object, while the key column is declared Int32 in GetTableSchema.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads by an arbitrary column. columnName should be one of the Columns names so it
        ''' matches a column in the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            ' columnValue is passed as Object, so a value of the wrong type for the named column
            ' is not caught at compile time. The Columns structure supplies names that match the
            ' schema.
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Every constructor calls this first, so the shared schema exists before defaults or
        ''' loading touch any column.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            ' GetTableSchema checks IsSchemaInitialized before doing any work, so after the first
            ' construction each later call costs only that test.
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazy entry point to the shared schema. CreateQuery and the XxxColumn accessors go
        ''' through here, so they work even before any instance has been constructed.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' BaseSchema stays Nothing until GetTableSchema has finished adding every column.
                ' This test therefore builds the schema on first use and returns the cached table
                ' afterwards.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the table description for this type. IsSchemaInitialized guards the body, so this
        ''' work is skipped once the schema is in place. The order of the Add calls below fixes the
        ''' positions used by the XxxColumn accessors, and the provider name here must match the one
        ''' used when the schema is registered at the end.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' Once the schema has been registered, this check skips the whole body, so the 24
            ' TableColumn objects below are built only once for the type.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_Atas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The column collection starts empty. Each Columns.Add below appends, so a
                ' column's position in the collection is the order of its Add call.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                ' With SchemaName set, the table is addressed as dbo.M_Atas rather than by its
                ' bare name.
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPK_Atas As New TableSchema.TableColumn(schemaTable)
                colvarPK_Atas.ColumnName = "PK_Atas"
                colvarPK_Atas.DataType = DbType.Int32
                ' MaxLength 0 is used for every Int32, Boolean and DateTime column. Only the
                ' AnsiString columns set a length: -1, 255, 250 or 8.
                colvarPK_Atas.MaxLength = 0
                ' PK_Atas is the only non-nullable column and is AutoIncrement, which is why
                ' Insert never sets it.
                colvarPK_Atas.AutoIncrement = True
                colvarPK_Atas.IsNullable = False
                colvarPK_Atas.IsPrimaryKey = True
                colvarPK_Atas.IsForeignKey = False
                ' IsReadOnly is False on every column, the key included, so PK_Atas can be
                ' assigned. Update relies on this to pick the row it overwrites.
                colvarPK_Atas.IsReadOnly = False

                ' First Add, so PK_Atas sits at index 0, which PK_AtasColumn returns.
                schemaTable.Columns.Add(colvarPK_Atas)

                Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
                colvarAnoEconomico.ColumnName = "AnoEconomico"
                colvarAnoEconomico.DataType = DbType.Int32
                colvarAnoEconomico.MaxLength = 0
                colvarAnoEconomico.AutoIncrement = False
                ' IsNullable True here is what the AnoEconomico property and its
                ' AnoEconomicoHasValue companion map: NULL reads as 0 and is told apart only by
                ' the flag.
                colvarAnoEconomico.IsNullable = True
                colvarAnoEconomico.IsPrimaryKey = False
                colvarAnoEconomico.IsForeignKey = False
                colvarAnoEconomico.IsReadOnly = False

                ' Second Add, index 1, read by AnoEconomicoColumn.
                schemaTable.Columns.Add(colvarAnoEconomico)

                Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                ' Every column named FK_ is declared with IsForeignKey False, so this schema
                ' describes no relation to other tables; these columns are handled as plain Int32
                ' values.
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False

                ' Index 2, read by FK_EscolaColumn.
                schemaTable.Columns.Add(colvarFK_Escola)

                Dim colvarData As New TableSchema.TableColumn(schemaTable)
                colvarData.ColumnName = "Data"
                ' DateTime column. Its property reports NULL as 1900-01-01 rather than as Nothing.
                colvarData.DataType = DbType.DateTime
                colvarData.MaxLength = 0
                colvarData.AutoIncrement = False
                colvarData.IsNullable = True
                colvarData.IsPrimaryKey = False
                colvarData.IsForeignKey = False
                colvarData.IsReadOnly = False

                ' Index 3, read by DataColumn.
                schemaTable.Columns.Add(colvarData)

                Dim colvarFK_Presidente As New TableSchema.TableColumn(schemaTable)
                colvarFK_Presidente.ColumnName = "FK_Presidente"
                colvarFK_Presidente.DataType = DbType.Int32
                colvarFK_Presidente.MaxLength = 0
                colvarFK_Presidente.AutoIncrement = False
                colvarFK_Presidente.IsNullable = True
                colvarFK_Presidente.IsPrimaryKey = False
                colvarFK_Presidente.IsForeignKey = False
                colvarFK_Presidente.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_Presidente)

                Dim colvarFK_Secretario As New TableSchema.TableColumn(schemaTable)
                colvarFK_Secretario.ColumnName = "FK_Secretario"
                colvarFK_Secretario.DataType = DbType.Int32
                colvarFK_Secretario.MaxLength = 0
                colvarFK_Secretario.AutoIncrement = False
                colvarFK_Secretario.IsNullable = True
                colvarFK_Secretario.IsPrimaryKey = False
                colvarFK_Secretario.IsForeignKey = False
                colvarFK_Secretario.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_Secretario)

                Dim colvarAta As New TableSchema.TableColumn(schemaTable)
                colvarAta.ColumnName = "Ata"
                ' AnsiString maps to a non-Unicode parameter type, so characters outside the
                ' database code page may not survive a save and reload. The same holds for every
                ' AnsiString column below.
                colvarAta.DataType = DbType.AnsiString
                ' -1 declares no fixed length for this column, unlike the 255, 250 and 8 character
                ' limits on the other string columns.
                colvarAta.MaxLength = -1
                colvarAta.AutoIncrement = False
                colvarAta.IsNullable = True
                colvarAta.IsPrimaryKey = False
                colvarAta.IsForeignKey = False
                colvarAta.IsReadOnly = False

                ' Ata is added seventh, so AtaColumn reads index 6.
                schemaTable.Columns.Add(colvarAta)

                Dim colvarAtaBloqueada As New TableSchema.TableColumn(schemaTable)
                colvarAtaBloqueada.ColumnName = "AtaBloqueada"
                ' This is the only Boolean column. Its property maps NULL to False.
                colvarAtaBloqueada.DataType = DbType.Boolean
                colvarAtaBloqueada.MaxLength = 0
                colvarAtaBloqueada.AutoIncrement = False
                colvarAtaBloqueada.IsNullable = True
                colvarAtaBloqueada.IsPrimaryKey = False
                colvarAtaBloqueada.IsForeignKey = False
                colvarAtaBloqueada.IsReadOnly = False

                ' Index 7, read by AtaBloqueadaColumn.
                schemaTable.Columns.Add(colvarAtaBloqueada)

                Dim colvarFK_Sala As New TableSchema.TableColumn(schemaTable)
                colvarFK_Sala.ColumnName = "FK_Sala"
                colvarFK_Sala.DataType = DbType.Int32
                colvarFK_Sala.MaxLength = 0
                colvarFK_Sala.AutoIncrement = False
                colvarFK_Sala.IsNullable = True
                colvarFK_Sala.IsPrimaryKey = False
                colvarFK_Sala.IsForeignKey = False
                colvarFK_Sala.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_Sala)

                Dim colvarNumeroAta As New TableSchema.TableColumn(schemaTable)
                colvarNumeroAta.ColumnName = "NumeroAta"
                colvarNumeroAta.DataType = DbType.Int32
                colvarNumeroAta.MaxLength = 0
                colvarNumeroAta.AutoIncrement = False
                colvarNumeroAta.IsNullable = True
                colvarNumeroAta.IsPrimaryKey = False
                colvarNumeroAta.IsForeignKey = False
                colvarNumeroAta.IsReadOnly = False

                ' Index 9, read by NumeroAtaColumn.
                schemaTable.Columns.Add(colvarNumeroAta)

                Dim colvarTipoAta As New TableSchema.TableColumn(schemaTable)
                colvarTipoAta.ColumnName = "TipoAta"
                colvarTipoAta.DataType = DbType.Int32
                colvarTipoAta.MaxLength = 0
                colvarTipoAta.AutoIncrement = False
                colvarTipoAta.IsNullable = True
                colvarTipoAta.IsPrimaryKey = False
                colvarTipoAta.IsForeignKey = False
                colvarTipoAta.IsReadOnly = False

                ' Index 10, read by TipoAtaColumn.
                schemaTable.Columns.Add(colvarTipoAta)

                Dim colvarFK_BalanceteUnused As New TableSchema.TableColumn(schemaTable)
                colvarFK_BalanceteUnused.ColumnName = "FK_BalanceteUnused"
                colvarFK_BalanceteUnused.DataType = DbType.Int32
                colvarFK_BalanceteUnused.MaxLength = 0
                colvarFK_BalanceteUnused.AutoIncrement = False
                colvarFK_BalanceteUnused.IsNullable = True
                colvarFK_BalanceteUnused.IsPrimaryKey = False
                colvarFK_BalanceteUnused.IsForeignKey = False
                colvarFK_BalanceteUnused.IsReadOnly = False

                ' Index 11, read by FK_BalanceteUnusedColumn. Apart from its own properties and
                ' the Insert and Update arguments, nothing in this class reads this column.
                schemaTable.Columns.Add(colvarFK_BalanceteUnused)

                Dim colvarFK_ContaGer As New TableSchema.TableColumn(schemaTable)
                colvarFK_ContaGer.ColumnName = "FK_ContaGer"
                colvarFK_ContaGer.DataType = DbType.Int32
                colvarFK_ContaGer.MaxLength = 0
                colvarFK_ContaGer.AutoIncrement = False
                colvarFK_ContaGer.IsNullable = True
                colvarFK_ContaGer.IsPrimaryKey = False
                colvarFK_ContaGer.IsForeignKey = False
                colvarFK_ContaGer.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_ContaGer)

                Dim colvarFK_Contrato As New TableSchema.TableColumn(schemaTable)
                colvarFK_Contrato.ColumnName = "FK_Contrato"
                colvarFK_Contrato.DataType = DbType.Int32
                colvarFK_Contrato.MaxLength = 0
                colvarFK_Contrato.AutoIncrement = False
                colvarFK_Contrato.IsNullable = True
                colvarFK_Contrato.IsPrimaryKey = False
                colvarFK_Contrato.IsForeignKey = False
                colvarFK_Contrato.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_Contrato)

                Dim colvarFK_OutrosAssuntos As New TableSchema.TableColumn(schemaTable)
                colvarFK_OutrosAssuntos.ColumnName = "FK_OutrosAssuntos"
                colvarFK_OutrosAssuntos.DataType = DbType.Int32
                colvarFK_OutrosAssuntos.MaxLength = 0
                colvarFK_OutrosAssuntos.AutoIncrement = False
                colvarFK_OutrosAssuntos.IsNullable = True
                colvarFK_OutrosAssuntos.IsPrimaryKey = False
                colvarFK_OutrosAssuntos.IsForeignKey = False
                colvarFK_OutrosAssuntos.IsReadOnly = False

                schemaTable.Columns.Add(colvarFK_OutrosAssuntos)

                Dim colvarDescricaoParametro As New TableSchema.TableColumn(schemaTable)
                colvarDescricaoParametro.ColumnName = "DescricaoParametro"
                colvarDescricaoParametro.DataType = DbType.AnsiString
                ' The DescricaoParametro property setter does not check this 255 limit; it passes
                ' the string straight to SetColumnValue.
                colvarDescricaoParametro.MaxLength = 255
                colvarDescricaoParametro.AutoIncrement = False
                colvarDescricaoParametro.IsNullable = True
                colvarDescricaoParametro.IsPrimaryKey = False
                colvarDescricaoParametro.IsForeignKey = False
                colvarDescricaoParametro.IsReadOnly = False

                ' Index 15, read by DescricaoParametroColumn.
                schemaTable.Columns.Add(colvarDescricaoParametro)

                Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' CreatedOn, ModifiedOn and DeletedOn are ordinary nullable DateTime columns here.
                ' Insert and Update write them from their arguments like any other column.
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                ' CreatedBy, ModifiedBy and DeletedBy each allow 250 characters. Their property
                ' setters do not check the limit.
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                ' Index 18, read by ModifiedOnColumn.
                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                ' Index 21, read by DeletedByColumn.
                schemaTable.Columns.Add(colvarDeletedBy)

                Dim colvarMesBalancete As New TableSchema.TableColumn(schemaTable)
                colvarMesBalancete.ColumnName = "MesBalancete"
                ' MesBalancete is a plain Int32 with no range declared, so the schema accepts any
                ' integer the property is given.
                colvarMesBalancete.DataType = DbType.Int32
                colvarMesBalancete.MaxLength = 0
                colvarMesBalancete.AutoIncrement = False
                colvarMesBalancete.IsNullable = True
                colvarMesBalancete.IsPrimaryKey = False
                colvarMesBalancete.IsForeignKey = False
                colvarMesBalancete.IsReadOnly = False

                schemaTable.Columns.Add(colvarMesBalancete)

                Dim colvarHora As New TableSchema.TableColumn(schemaTable)
                colvarHora.ColumnName = "Hora"
                ' Hora is stored as text of at most 8 characters, not as a time type. Nothing in
                ' this class checks its format.
                colvarHora.DataType = DbType.AnsiString
                colvarHora.MaxLength = 8
                colvarHora.AutoIncrement = False
                colvarHora.IsNullable = True
                colvarHora.IsPrimaryKey = False
                colvarHora.IsForeignKey = False
                colvarHora.IsReadOnly = False

                ' Last Add: Hora sits at index 23, the highest valid index, and HoraColumn reads
                ' it.
                schemaTable.Columns.Add(colvarHora)

                ' BaseSchema is assigned only after all 24 columns have been added, so Schema
                ' never returns a partial column list built by this method.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Atas", schemaTable)
            End If
        End Sub

        ''' <summary>
        ''' Reading Schema here ensures the table description is built and registered with the
        ''' provider before the query uses it.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            ' Each call returns a new Query over the shared schema, so callers never share query
            ' state through this method.
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' PK_Atas is the only property that reads its column as a plain Integer. It has no
        ''' NULL-to-0 step and no HasValue companion, which matches its non-nullable declaration.
        ''' Update assigns it to choose which row is overwritten.
        ''' </summary>
        <XmlAttribute("PK_Atas")> _
        Public Property PK_Atas() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_Atas)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Atas, value)
            End Set
        End Property

        ''' <summary>
        ''' Integer getters turn NULL into 0, so a stored 0 and a NULL read the same;
        ''' AnoEconomicoHasValue tells them apart. Every Integer property below follows this
        ''' pattern. Because the HasValue flags are not serialized, an XML round trip turns a NULL
        ''' column into 0.
        ''' </summary>
        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                ' Reading the column as Nullable(Of Integer) lets NULL come back as an empty value
                ' instead of failing a conversion. The next test turns that empty value into 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' The setter always writes a real integer. Assigning any value, 0 included, makes
                ' AnoEconomicoHasValue True; only AnoEconomicoHasValue = False writes NULL.
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property

        ''' <summary>
        ''' HasValue setters follow one rule: False writes NULL, and True writes 0 only when the
        ''' column is NULL, leaving an existing value alone. For example, 5 stays 5 and NULL becomes
        ''' 0. XmlIgnore keeps these flags out of XML.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                ' IsNot Nothing on a Nullable tests whether it holds a value. A stored 0 gives
                ' True and NULL gives False, even though the AnoEconomico getter reports 0 in both
                ' cases.
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal AnoEconomico As Boolean)
                ' Inside this setter AnoEconomico is the Boolean argument, which shadows the
                ' Integer property of the same name. The same shadowing applies in every HasValue
                ' setter below.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
                If Not AnoEconomico Then
                    ' Passing Nothing to SetColumnValue is how this class writes NULL. Every
                    ' HasValue setter uses the same call for False.
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                Else
                    ' The outer branch already means the argument is True, so this test reduces to
                    ' "the column is NULL". And, not AndAlso, evaluates both sides, which only
                    ' reads Booleans here.
                    If AnoEconomico And Not x.HasValue Then
                        SetColumnValue(Columns.AnoEconomico, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same NULL-to-0 rule as AnoEconomico. For example, a NULL column reads 0 with
        ''' FK_EscolaHasValue False; after FK_Escola = 0 it still reads 0, but FK_EscolaHasValue
        ''' becomes True.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' For example, setting True on a column holding 7 leaves 7; setting False on it stores
        ''' NULL, after which FK_Escola reads 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_Escola As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not FK_Escola Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                Else
                    If FK_Escola And Not x.HasValue Then
                        SetColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date getters return 1900-01-01 for NULL, so a stored 1900-01-01 cannot be told apart
        ''' from an empty column except through the matching HasValue property. CreatedOn,
        ''' ModifiedOn and DeletedOn follow the same rule, and an XML round trip turns NULL into
        ''' that date.
        ''' </summary>
        <XmlAttribute("Data")> _
        Public Property Data() As DateTime
            Get
                ' The value is read as Nullable(Of Date). If evaluates only the chosen branch, so
                ' CDate runs only when a date is present.
                Dim y As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.Data)
                Return If(y Is Nothing, New Date(1900, 1, 1), CDate(y))
            End Get
            Set(ByVal value As DateTime)
                ' Any DateTime written here is stored as a real date. DataHasValue = False is the
                ' only way this class returns the column to NULL.
                SetColumnValue(Columns.Data, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DataHasValue() As Boolean
            Get
                ' Date and DateTime name the same type, so this test sees exactly the value the
                ' Data getter reads.
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal Data As Boolean)
                Dim y As Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.Data)
                If Not Data Then
                    SetColumnValue(Columns.Data, Nothing)
                Else
                    ' Setting DataHasValue to True on a NULL column stores 1900-01-01, the same
                    ' value the Data getter already reports for NULL. The getter's result does not
                    ' change, but the stored column goes from NULL to a real date.
                    If Data And Not y.HasValue Then
                        ' CDate of a Date value returns the same date, so this stores 1900-01-01
                        ' at midnight.
                        SetColumnValue(Columns.Data, CDate(New Date(1900, 1, 1)))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_Presidente")> _
        Public Property FK_Presidente() As Integer
            Get
                ' Same pattern as AnoEconomico: NULL and a stored 0 both read 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Presidente)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Presidente, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_PresidenteHasValue() As Boolean
            Get
                ' True for any stored value, 0 included. False only for NULL.
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Presidente) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_Presidente As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Presidente)
                If Not FK_Presidente Then
                    SetColumnValue(Columns.FK_Presidente, Nothing)
                Else
                    If FK_Presidente And Not x.HasValue Then
                        SetColumnValue(Columns.FK_Presidente, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_Secretario")> _
        Public Property FK_Secretario() As Integer
            Get
                ' Same NULL-to-0 mapping. FK_SecretarioHasValue is the only way to tell an empty
                ' reference from a stored 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Secretario)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Secretario, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_SecretarioHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Secretario) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_Secretario As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Secretario)
                If Not FK_Secretario Then
                    SetColumnValue(Columns.FK_Secretario, Nothing)
                Else
                    If FK_Secretario And Not x.HasValue Then
                        SetColumnValue(Columns.FK_Secretario, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' String properties return whatever GetColumnValue yields for the column, with no
        ''' substitute default. Unlike the Integer, Boolean and date properties, they have no
        ''' HasValue companion.
        ''' </summary>
        <XmlAttribute("Ata")> _
        Public Property Ata() As String
            Get
                ' No substitute is applied, so a NULL Ata comes back as whatever GetColumnValue
                ' gives for NULL. The schema sets no length limit on this column.
                Return GetColumnValue(Of String)(Columns.Ata)
            End Get
            Set(ByVal value As String)
                ' Assigning Nothing goes through the same SetColumnValue call that the HasValue
                ' setters use for NULL.
                SetColumnValue(Columns.Ata, value)
            End Set
        End Property

        ''' <summary>
        ''' NULL reads as False here, the same as an explicit False. Only AtaBloqueadaHasValue
        ''' distinguishes the two.
        ''' </summary>
        <XmlAttribute("AtaBloqueada")> _
        Public Property AtaBloqueada() As Boolean
            Get
                ' Read as Nullable(Of Boolean), so NULL maps to False instead of failing a
                ' conversion.
                Dim x As Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AtaBloqueada)
                If Not x.HasValue Then
                    Return False
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                ' The setter writes True or False, never NULL. After any assignment
                ' AtaBloqueadaHasValue reads True.
                SetColumnValue(Columns.AtaBloqueada, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property AtaBloqueadaHasValue() As Boolean
            Get
                ' True when the column holds either True or False; False only for NULL.
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AtaBloqueada) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal AtaBloqueada As Boolean)
                Dim x As Nullable(Of Boolean) = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.AtaBloqueada)
                If Not AtaBloqueada Then
                    SetColumnValue(Columns.AtaBloqueada, Nothing)
                Else
                    If AtaBloqueada And Not x.HasValue Then
                        ' Setting AtaBloqueadaHasValue to True on a NULL column stores False,
                        ' which the getter already returned for NULL. Only the stored value and
                        ' the HasValue flag change.
                        SetColumnValue(Columns.AtaBloqueada, False)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_Sala")> _
        Public Property FK_Sala() As Integer
            Get
                ' Same NULL-to-0 mapping as the other Integer properties. Assigning FK_Sala always
                ' stores a value.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Sala, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_SalaHasValue() As Boolean
            Get
                ' True for any stored integer, 0 included.
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_Sala As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Sala)
                If Not FK_Sala Then
                    SetColumnValue(Columns.FK_Sala, Nothing)
                Else
                    If FK_Sala And Not x.HasValue Then
                        SetColumnValue(Columns.FK_Sala, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("NumeroAta")> _
        Public Property NumeroAta() As Integer
            Get
                ' NumeroAta reads 0 both for NULL and for a stored 0. Code that compares or orders
                ' these numbers needs NumeroAtaHasValue to tell them apart.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroAta)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroAta, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property NumeroAtaHasValue() As Boolean
            Get
                ' For example, a row with NumeroAta NULL gives False here while NumeroAta reads 0.
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroAta) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal NumeroAta As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.NumeroAta)
                If Not NumeroAta Then
                    SetColumnValue(Columns.NumeroAta, Nothing)
                Else
                    If NumeroAta And Not x.HasValue Then
                        SetColumnValue(Columns.NumeroAta, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("TipoAta")> _
        Public Property TipoAta() As Integer
            Get
                ' TipoAta holds whatever integer it is given; this class defines no set of allowed
                ' values. NULL reads 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoAta)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.TipoAta, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property TipoAtaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoAta) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal TipoAta As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoAta)
                If Not TipoAta Then
                    SetColumnValue(Columns.TipoAta, Nothing)
                Else
                    If TipoAta And Not x.HasValue Then
                        SetColumnValue(Columns.TipoAta, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_BalanceteUnused")> _
        Public Property FK_BalanceteUnused() As Integer
            Get
                ' Handled exactly like the other nullable Int32 columns: NULL reads 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_BalanceteUnused)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_BalanceteUnused, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_BalanceteUnusedHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_BalanceteUnused) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_BalanceteUnused As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_BalanceteUnused)
                If Not FK_BalanceteUnused Then
                    SetColumnValue(Columns.FK_BalanceteUnused, Nothing)
                Else
                    If FK_BalanceteUnused And Not x.HasValue Then
                        SetColumnValue(Columns.FK_BalanceteUnused, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_ContaGer")> _
        Public Property FK_ContaGer() As Integer
            Get
                ' Same NULL-to-0 mapping. FK_ContaGerHasValue separates NULL from a stored 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaGer)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_ContaGer, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_ContaGerHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaGer) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_ContaGer As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_ContaGer)
                If Not FK_ContaGer Then
                    SetColumnValue(Columns.FK_ContaGer, Nothing)
                Else
                    If FK_ContaGer And Not x.HasValue Then
                        SetColumnValue(Columns.FK_ContaGer, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_Contrato")> _
        Public Property FK_Contrato() As Integer
            Get
                ' Same NULL-to-0 mapping as the other FK_ properties.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Contrato)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Contrato, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_ContratoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Contrato) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_Contrato As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Contrato)
                If Not FK_Contrato Then
                    SetColumnValue(Columns.FK_Contrato, Nothing)
                Else
                    If FK_Contrato And Not x.HasValue Then
                        SetColumnValue(Columns.FK_Contrato, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("FK_OutrosAssuntos")> _
        Public Property FK_OutrosAssuntos() As Integer
            Get
                ' Same NULL-to-0 mapping. Setting the property to 0 stores 0, not NULL.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_OutrosAssuntos)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_OutrosAssuntos, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property FK_OutrosAssuntosHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_OutrosAssuntos) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal FK_OutrosAssuntos As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_OutrosAssuntos)
                If Not FK_OutrosAssuntos Then
                    SetColumnValue(Columns.FK_OutrosAssuntos, Nothing)
                Else
                    If FK_OutrosAssuntos And Not x.HasValue Then
                        SetColumnValue(Columns.FK_OutrosAssuntos, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DescricaoParametro")> _
        Public Property DescricaoParametro() As String
            Get
                ' String column limited to 255 characters in the schema. This getter and setter
                ' apply no check or substitute.
                Return GetColumnValue(Of String)(Columns.DescricaoParametro)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoParametro, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                ' Same 1900-01-01 substitute as Data. A row whose CreatedOn is NULL reads that
                ' date and not Nothing.
                Dim y As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
                Return If(y Is Nothing, New Date(1900, 1, 1), CDate(y))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                ' The only way to tell a NULL CreatedOn from a stored 1900-01-01.
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal CreatedOn As Boolean)
                Dim y As Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
                If Not CreatedOn Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If CreatedOn And Not y.HasValue Then
                        SetColumnValue(Columns.CreatedOn, CDate(New Date(1900, 1, 1)))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
            Get
                ' String audit column with a 250-character schema limit. Insert and Update write
                ' it from their arguments.
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                ' Same 1900-01-01 substitute for NULL as the other date properties.
                Dim y As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
                Return If(y Is Nothing, New Date(1900, 1, 1), CDate(y))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal ModifiedOn As Boolean)
                Dim y As Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not ModifiedOn Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If ModifiedOn And Not y.HasValue Then
                        SetColumnValue(Columns.ModifiedOn, CDate(New Date(1900, 1, 1)))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
            Get
                ' String column; NULL is passed through with no substitute.
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                ' A row whose DeletedOn is NULL reads 1900-01-01 here, not Nothing. A test for an
                ' empty column must use DeletedOnHasValue rather than compare this value.
                Dim y As System.Nullable(Of Date) = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
                Return If(y Is Nothing, New Date(1900, 1, 1), CDate(y))
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                ' True for any stored date, 1900-01-01 included. False only for NULL.
                If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal DeletedOn As Boolean)
                Dim y As Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
                If Not DeletedOn Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If DeletedOn And Not y.HasValue Then
                        SetColumnValue(Columns.DeletedOn, CDate(New Date(1900, 1, 1)))
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy() As String
            Get
                ' String column with a 250-character schema limit and no check in the setter.
                Return GetColumnValue(Of String)(Columns.DeletedBy)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property

        <XmlAttribute("MesBalancete")> _
        Public Property MesBalancete() As Integer
            Get
                ' MesBalancete goes through no range check, so values such as 0, 13 or -1 are
                ' stored as given. NULL reads 0.
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.MesBalancete)
                If Not x.HasValue Then
                    Return 0
                Else
                    Return x.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.MesBalancete, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property MesBalanceteHasValue() As Boolean
            Get
                ' True for any stored integer; False only for NULL.
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.MesBalancete) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal MesBalancete As Boolean)
                Dim x As Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.MesBalancete)
                If Not MesBalancete Then
                    SetColumnValue(Columns.MesBalancete, Nothing)
                Else
                    If MesBalancete And Not x.HasValue Then
                        SetColumnValue(Columns.MesBalancete, 0)
                    End If
                End If
            End Set
        End Property

        <XmlAttribute("Hora")> _
        Public Property Hora() As String
            Get
                ' Hora is returned exactly as stored, with no parsing. The schema allows at most 8
                ' characters.
                Return GetColumnValue(Of String)(Columns.Hora)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Hora, value)
            End Set
        End Property

#End Region

#Region "Inserts"

        ''' <summary>
        ''' Creates one row from the arguments. PK_Atas is not a parameter: the column is
        ''' AutoIncrement, so the database supplies it, and this method does not return the new key.
        ''' Every integer, Boolean and date parameter is written as given, so this path never leaves
        ''' those columns NULL; passing 0 for an FK_ column stores 0.
        ''' </summary>
        Public Shared Sub Insert(ByVal varAnoEconomico As Integer, ByVal varFK_Escola As Integer, ByVal varData As DateTime, ByVal varFK_Presidente As Integer, ByVal varFK_Secretario As Integer, ByVal varAta As String, ByVal varAtaBloqueada As Boolean, ByVal varFK_Sala As Integer, ByVal varNumeroAta As Integer, ByVal varTipoAta As Integer, ByVal varFK_BalanceteUnused As Integer, ByVal varFK_ContaGer As Integer, ByVal varFK_Contrato As Integer, ByVal varFK_OutrosAssuntos As Integer, ByVal varDescricaoParametro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varMesBalancete As Integer, ByVal varHora As String)
            ' New() applies SetDefaults and marks the record new. Each default is then overwritten
            ' by the assignments below, so no column keeps its default.
            Dim item As New M_Atas()

            ' Each assignment goes through the property setter to SetColumnValue. An Integer
            ' argument of 0 therefore stores 0, and AnoEconomicoHasValue is True afterwards.
            item.AnoEconomico = varAnoEconomico

            item.FK_Escola = varFK_Escola

            ' Insert cannot leave Data NULL. A caller who needs that must build an M_Atas
            ' instance, set DataHasValue to False and call Save.
            item.Data = varData

            item.FK_Presidente = varFK_Presidente

            item.FK_Secretario = varFK_Secretario

            ' The string arguments are the only ones that can be Nothing. Nothing reaches
            ' SetColumnValue exactly as the HasValue setters pass it for NULL.
            item.Ata = varAta

            ' False is stored as False, not NULL, so AtaBloqueadaHasValue is True on the new row.
            item.AtaBloqueada = varAtaBloqueada

            item.FK_Sala = varFK_Sala

            item.NumeroAta = varNumeroAta

            item.TipoAta = varTipoAta

            item.FK_BalanceteUnused = varFK_BalanceteUnused

            item.FK_ContaGer = varFK_ContaGer

            item.FK_Contrato = varFK_Contrato

            item.FK_OutrosAssuntos = varFK_OutrosAssuntos

            item.DescricaoParametro = varDescricaoParametro

            ' The audit dates and names are written from the arguments like any other column.
            ' Insert computes none of them itself.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' A DeletedOn argument is stored as a real date. Insert offers no way to leave it
            ' NULL.
            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.MesBalancete = varMesBalancete

            ' Hora is the last assignment; all 23 non-key columns have now been set from the
            ' arguments.
            item.Hora = varHora

            ' HttpContext.Current is Nothing outside an ASP.NET request, so the name then comes
            ' from the thread principal instead. Either way, only the identity name is handed to
            ' Save as the acting user.
            If Web.HttpContext.Current IsNot Nothing Then
                ' Runs only inside a request, where HttpContext.Current is set.
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a request, the user name comes from the principal attached to the
                ' current thread.
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Updates"

        ''' <summary>
        ''' Overwrites the row keyed by varPK_Atas with every argument. Integer, Boolean and date
        ''' parameters cannot carry NULL, so after this call a previously NULL column holds 0, False
        ''' or the given date. Pass the current values for any field that should not change.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Atas As Integer, ByVal varAnoEconomico As Integer, ByVal varFK_Escola As Integer, ByVal varData As DateTime, ByVal varFK_Presidente As Integer, ByVal varFK_Secretario As Integer, ByVal varAta As String, ByVal varAtaBloqueada As Boolean, ByVal varFK_Sala As Integer, ByVal varNumeroAta As Integer, ByVal varTipoAta As Integer, ByVal varFK_BalanceteUnused As Integer, ByVal varFK_ContaGer As Integer, ByVal varFK_Contrato As Integer, ByVal varFK_OutrosAssuntos As Integer, ByVal varDescricaoParametro As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String, ByVal varMesBalancete As Integer, ByVal varHora As String)
            ' Built with New(), never loaded, and therefore marked new until IsNew is cleared
            ' below.
            Dim item As New M_Atas()

            ' This key picks the row that Save overwrites. With a key that matches no row, this
            ' method has no row to change.
            item.PK_Atas = varPK_Atas

            ' From here on every non-key column is replaced. Passing 0 for AnoEconomico stores 0
            ' even if the row held NULL or another number.
            item.AnoEconomico = varAnoEconomico

            item.FK_Escola = varFK_Escola

            item.Data = varData

            item.FK_Presidente = varFK_Presidente

            item.FK_Secretario = varFK_Secretario

            item.Ata = varAta

            ' False overwrites both a stored True and a NULL.
            item.AtaBloqueada = varAtaBloqueada

            item.FK_Sala = varFK_Sala

            item.NumeroAta = varNumeroAta

            item.TipoAta = varTipoAta

            item.FK_BalanceteUnused = varFK_BalanceteUnused

            item.FK_ContaGer = varFK_ContaGer

            item.FK_Contrato = varFK_Contrato

            item.FK_OutrosAssuntos = varFK_OutrosAssuntos

            item.DescricaoParametro = varDescricaoParametro

            ' Update rewrites CreatedOn and CreatedBy as well. A caller that passes values other
            ' than the stored ones replaces the row's creation stamp.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' DeletedOn is overwritten with the argument. A NULL DeletedOn cannot survive this
            ' call, because a DateTime argument always carries a date.
            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            item.MesBalancete = varMesBalancete

            ' Hora is the last column set; all 24 columns now hold argument values.
            item.Hora = varHora
            ' New() marked this instance as new. Without this line Save would insert another row
            ' instead of updating the row whose key is varPK_Atas. The item is never loaded from
            ' the database, so every column gets its value from the arguments above and none keeps
            ' its stored value.
            item.IsNew = False

            ' Same user resolution as in Insert: the request user inside ASP.NET, the thread
            ' principal otherwise.
            If Web.HttpContext.Current IsNot Nothing Then
                ' Same request-user branch as in Insert.
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a request, the thread principal's name is used, as in Insert.
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Columns Struct"
        Public Shared ReadOnly Property PK_AtasColumn() As TableSchema.TableColumn
            Get
                ' These accessors index Schema.Columns by position, so they depend on the order of
                ' the Columns.Add calls in GetTableSchema. PK_Atas is added first and sits at 0;
                ' Hora is added last and sits at 23. Inserting or reordering a column there shifts
                ' every index after it, and nothing fails at compile time.
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                ' Index 1 follows from AnoEconomico being the second Add in GetTableSchema.
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
            Get
                ' Index 3: Data is the fourth column added.
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property FK_PresidenteColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property FK_SecretarioColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property AtaColumn() As TableSchema.TableColumn
            Get
                ' Index 6: Ata is the seventh column added.
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property AtaBloqueadaColumn() As TableSchema.TableColumn
            Get
                ' Index 7: the Boolean column AtaBloqueada.
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property FK_SalaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroAtaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property TipoAtaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property FK_BalanceteUnusedColumn() As TableSchema.TableColumn
            Get
                ' Index 11 follows the twelfth Add, FK_BalanceteUnused.
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ContaGerColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property FK_ContratoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property FK_OutrosAssuntosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoParametroColumn() As TableSchema.TableColumn
            Get
                ' Index 15: DescricaoParametro, the first of the later string columns.
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 16: CreatedOn begins the six audit columns, which run through DeletedBy at
                ' index 21.
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 20: DeletedOn, the third audit date.
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        Public Shared ReadOnly Property MesBalanceteColumn() As TableSchema.TableColumn
            Get
                ' Index 22: MesBalancete, the second-to-last Add.
                Return Schema.Columns(22)
            End Get
        End Property

        Public Shared ReadOnly Property HoraColumn() As TableSchema.TableColumn
            Get
                ' Index 23 is the last valid position, since GetTableSchema adds 24 columns.
                Return Schema.Columns(23)
            End Get
        End Property


#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Column names used by every property to read and write values. Each string must match a
        ''' ColumnName set in GetTableSchema, or the property no longer reaches its column. The
        ''' fields are Shared, so one assignment changes the name for every instance.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic Structure must declare at least one instance member. Every column
            ''' name here is Shared, so this field is what satisfies that rule.
            ''' </summary>
            Public x As Integer
            ''' <summary>
            ''' The properties and the keyed constructor look these names up as strings. Their order
            ''' within this structure therefore has no effect, unlike the positional XxxColumn
            ''' accessors.
            ''' </summary>
            Public Shared PK_Atas As String = "PK_Atas"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared FK_Escola As String = "FK_Escola"
            ''' <summary>
            ''' Must equal the ColumnName given to the Data column in GetTableSchema. The Data and
            ''' DataHasValue properties both read through this name.
            ''' </summary>
            Public Shared Data As String = "Data"
            Public Shared FK_Presidente As String = "FK_Presidente"
            Public Shared FK_Secretario As String = "FK_Secretario"
            Public Shared Ata As String = "Ata"
            ''' <summary>
            ''' Used by both AtaBloqueada and AtaBloqueadaHasValue, so changing it moves both to
            ''' another column together.
            ''' </summary>
            Public Shared AtaBloqueada As String = "AtaBloqueada"
            Public Shared FK_Sala As String = "FK_Sala"
            Public Shared NumeroAta As String = "NumeroAta"
            Public Shared TipoAta As String = "TipoAta"
            Public Shared FK_BalanceteUnused As String = "FK_BalanceteUnused"
            Public Shared FK_ContaGer As String = "FK_ContaGer"
            Public Shared FK_Contrato As String = "FK_Contrato"
            Public Shared FK_OutrosAssuntos As String = "FK_OutrosAssuntos"
            Public Shared DescricaoParametro As String = "DescricaoParametro"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"
            Public Shared MesBalancete As String = "MesBalancete"
            ''' <summary>
            ''' Hora, the last name, matches the last column added in GetTableSchema.
            ''' </summary>
            Public Shared Hora As String = "Hora"
        End Structure

#End Region
    End Class
End Namespace
