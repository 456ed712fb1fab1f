Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

''' <summary>
''' ActiveRecord class for the M_LancamentoPOCDadosExtra_2021 table.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOCDadosExtra_2021
    Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2021)

    ''' <summary>
    ''' The parameterless constructor applies the defaults from SetDefaults and marks the item new,
    ''' so the next Save inserts a row.
    ''' </summary>
    Public Sub New()
        ' The schema call comes first in every constructor, so the shared column list is in place
        ' before SetDefaults, LoadByKey or LoadByParam touches a column. This constructor then
        ' differs from the Boolean one only in calling SetDefaults where the other may call
        ' ForceDefaults.
        SetSQLProps()
        ' Insert and Update both create their item through this constructor. Each then overwrites
        ' every column it writes, so the defaults set here never reach the database through those
        ' two methods.
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults True, ForceDefaults is applied. With False, no defaults are applied
    ''' at all, unlike the parameterless constructor, which always applies SetDefaults. Either way
    ''' the item is marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        ' The schema call runs on both branches below, so an item built without any defaults can
        ' still read and write every column through the properties.
        SetSQLProps()
        ' With True, ForceDefaults runs in place of SetDefaults. No constructor in this class
        ' calls both, and with False neither is called.
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        ' MarkNew sits outside the If, so the item is marked new on both branches, whether or not
        ' ForceDefaults ran.
        MarkNew()
    End Sub

    ''' <summary>
    ''' Three constructors call this wrapper: the parameterless one, the key one and the column one.
    ''' The Boolean constructor does not, and that is the only difference in how they prepare an
    ''' item before loading or marking it new.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose key equals keyID. This constructor does not call MarkNew, so LoadByKey
    ''' determines the new or existing state.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        ' The defaults are applied before the load, so the load starts from an item prepared the
        ' same way as a new one. keyID is passed unchanged, and because the key column is declared
        ' Int32, an Integer such as a row's PK_LancamentoPOCDadosExtra value is what matches a
        ' row.
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column. columnName should be one of the names in the Columns
    ''' structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        ' The name and value go to LoadByParam unchanged. The strings in the Columns structure,
        ' for example Columns.NExp, are the names that GetTableSchema registered for this table.
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called first in every constructor, so the schema exists before any column value is read or
    ''' set.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        ' GetTableSchema is private, so this method and the Schema property, which calls it, are
        ' the routes to it. Calling it repeatedly costs little, because GetTableSchema does
        ' nothing once the schema is initialized.
        GetTableSchema()
    End Sub

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema if it is still missing. This lets shared members such as CreateQuery and
    ''' the column accessors work before any record has been constructed.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is shared by every instance and is assigned only at the end of
            ' GetTableSchema. Nothing here therefore means the schema has not been built yet.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            ' Every later call returns the same Table object, and the index accessors in the
            ' Columns region read from it.
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' The 27 columns are added in a fixed order, with the key first and DeletedBy last. The index
    ''' accessors in the Columns region depend on exactly this order.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        ' The table schema is built only when it has not been initialized yet. Later calls reuse
        ' the existing one, so the columns are never added twice.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("M_LancamentoPOCDadosExtra_2021", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The column collection is created empty before any column is added. Each TableColumn
            ' below is built against this same schema object and then appended in turn.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKLancamentoPOCDadosExtra As New TableSchema.TableColumn(schema)
            colvarPKLancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
            ' The key is a 32-bit integer, which is why the PK_LancamentoPOCDadosExtra property
            ' reads and writes it as a plain Integer.
            colvarPKLancamentoPOCDadosExtra.DataType = DbType.Int32
            ' MaxLength 0 appears on every numeric and date column in this schema. Only the
            ' AnsiString columns set a length, either 50 or 250.
            colvarPKLancamentoPOCDadosExtra.MaxLength = 0
            ' The key is an identity column. Insert never sets it, and the database supplies the
            ' value.
            colvarPKLancamentoPOCDadosExtra.AutoIncrement = True
            ' The key is the only column declared not nullable. It is also the only number column
            ' whose property has no HasValue companion and no placeholder for null.
            colvarPKLancamentoPOCDadosExtra.IsNullable = False
            ' LoadByKey in the key constructor looks rows up through the column marked here as the
            ' primary key.
            colvarPKLancamentoPOCDadosExtra.IsPrimaryKey = True
            colvarPKLancamentoPOCDadosExtra.IsForeignKey = False
            ' IsReadOnly is False for all 27 columns, the identity key included, so this schema
            ' marks no column as read-only.
            colvarPKLancamentoPOCDadosExtra.IsReadOnly = False
            schema.Columns.Add(colvarPKLancamentoPOCDadosExtra)

            Dim colvarAno As New TableSchema.TableColumn(schema)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            ' Every column after the key is nullable, 26 in all. That is why their properties read
            ' through Integer?, Double?, Date? or String, and why each number and date property is
            ' paired with a HasValue property.
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schema.Columns.Add(colvarAno)

            Dim colvarFKEscola As New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            ' Despite the column name, IsForeignKey is False, so this schema records no link from
            ' FK_Escola to another table.
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            Dim colvarNumeroLancamentoPOC As New TableSchema.TableColumn(schema)
            colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
            colvarNumeroLancamentoPOC.DataType = DbType.Int32
            colvarNumeroLancamentoPOC.MaxLength = 0
            colvarNumeroLancamentoPOC.AutoIncrement = False
            colvarNumeroLancamentoPOC.IsNullable = True
            colvarNumeroLancamentoPOC.IsPrimaryKey = False
            colvarNumeroLancamentoPOC.IsForeignKey = False
            colvarNumeroLancamentoPOC.IsReadOnly = False
            schema.Columns.Add(colvarNumeroLancamentoPOC)

            Dim colvarNumeroCabimento As New TableSchema.TableColumn(schema)
            colvarNumeroCabimento.ColumnName = "NumeroCabimento"
            colvarNumeroCabimento.DataType = DbType.Int32
            colvarNumeroCabimento.MaxLength = 0
            colvarNumeroCabimento.AutoIncrement = False
            colvarNumeroCabimento.IsNullable = True
            colvarNumeroCabimento.IsPrimaryKey = False
            colvarNumeroCabimento.IsForeignKey = False
            colvarNumeroCabimento.IsReadOnly = False
            schema.Columns.Add(colvarNumeroCabimento)

            Dim colvarDataCabimento As New TableSchema.TableColumn(schema)
            colvarDataCabimento.ColumnName = "DataCabimento"
            ' DataCabimento is the first true DateTime column. DataAutorizacao, DataCompromisso,
            ' CreatedOn, ModifiedOn and DeletedOn repeat this declaration, and their properties
            ' share the same 1 January 1900 reading for null.
            colvarDataCabimento.DataType = DbType.DateTime
            colvarDataCabimento.MaxLength = 0
            colvarDataCabimento.AutoIncrement = False
            colvarDataCabimento.IsNullable = True
            colvarDataCabimento.IsPrimaryKey = False
            colvarDataCabimento.IsForeignKey = False
            colvarDataCabimento.IsReadOnly = False
            schema.Columns.Add(colvarDataCabimento)

            Dim colvarNumeroAutorizacao As New TableSchema.TableColumn(schema)
            colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
            colvarNumeroAutorizacao.DataType = DbType.Int32
            colvarNumeroAutorizacao.MaxLength = 0
            colvarNumeroAutorizacao.AutoIncrement = False
            colvarNumeroAutorizacao.IsNullable = True
            colvarNumeroAutorizacao.IsPrimaryKey = False
            colvarNumeroAutorizacao.IsForeignKey = False
            colvarNumeroAutorizacao.IsReadOnly = False
            schema.Columns.Add(colvarNumeroAutorizacao)

            Dim colvarDataAutorizacao As New TableSchema.TableColumn(schema)
            colvarDataAutorizacao.ColumnName = "DataAutorizacao"
            colvarDataAutorizacao.DataType = DbType.DateTime
            colvarDataAutorizacao.MaxLength = 0
            colvarDataAutorizacao.AutoIncrement = False
            colvarDataAutorizacao.IsNullable = True
            colvarDataAutorizacao.IsPrimaryKey = False
            colvarDataAutorizacao.IsForeignKey = False
            colvarDataAutorizacao.IsReadOnly = False
            schema.Columns.Add(colvarDataAutorizacao)

            Dim colvarNumeroCompromisso As New TableSchema.TableColumn(schema)
            colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
            colvarNumeroCompromisso.DataType = DbType.Int32
            colvarNumeroCompromisso.MaxLength = 0
            colvarNumeroCompromisso.AutoIncrement = False
            colvarNumeroCompromisso.IsNullable = True
            colvarNumeroCompromisso.IsPrimaryKey = False
            colvarNumeroCompromisso.IsForeignKey = False
            colvarNumeroCompromisso.IsReadOnly = False
            schema.Columns.Add(colvarNumeroCompromisso)

            Dim colvarDataCompromisso As New TableSchema.TableColumn(schema)
            colvarDataCompromisso.ColumnName = "DataCompromisso"
            colvarDataCompromisso.DataType = DbType.DateTime
            colvarDataCompromisso.MaxLength = 0
            colvarDataCompromisso.AutoIncrement = False
            colvarDataCompromisso.IsNullable = True
            colvarDataCompromisso.IsPrimaryKey = False
            colvarDataCompromisso.IsForeignKey = False
            colvarDataCompromisso.IsReadOnly = False
            schema.Columns.Add(colvarDataCompromisso)

            Dim colvarNumAlteracaoOrcamental As New TableSchema.TableColumn(schema)
            colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
            ' NumAlteracaoOrcamental closes the run of Int32 and DateTime columns, which fills
            ' indexes 1 to 10. Text columns start at index 11.
            colvarNumAlteracaoOrcamental.DataType = DbType.Int32
            colvarNumAlteracaoOrcamental.MaxLength = 0
            colvarNumAlteracaoOrcamental.AutoIncrement = False
            colvarNumAlteracaoOrcamental.IsNullable = True
            colvarNumAlteracaoOrcamental.IsPrimaryKey = False
            colvarNumAlteracaoOrcamental.IsForeignKey = False
            colvarNumAlteracaoOrcamental.IsReadOnly = False
            schema.Columns.Add(colvarNumAlteracaoOrcamental)

            Dim colvarNExp As New TableSchema.TableColumn(schema)
            colvarNExp.ColumnName = "NExp"
            ' AnsiString is a non-Unicode string type. MaxLength 50 is the length limit for this
            ' column and for the other 50-character text columns below.
            colvarNExp.DataType = DbType.AnsiString
            colvarNExp.MaxLength = 50
            colvarNExp.AutoIncrement = False
            colvarNExp.IsNullable = True
            colvarNExp.IsPrimaryKey = False
            colvarNExp.IsForeignKey = False
            colvarNExp.IsReadOnly = False
            schema.Columns.Add(colvarNExp)

            Dim colvarNCab As New TableSchema.TableColumn(schema)
            colvarNCab.ColumnName = "NCab"
            ' NCab, NComp, NProc, NFat, NIFFornecedor and NacionalidadeFornecedor repeat the NExp
            ' declaration exactly: a nullable AnsiString of 50 characters.
            colvarNCab.DataType = DbType.AnsiString
            colvarNCab.MaxLength = 50
            colvarNCab.AutoIncrement = False
            colvarNCab.IsNullable = True
            colvarNCab.IsPrimaryKey = False
            colvarNCab.IsForeignKey = False
            colvarNCab.IsReadOnly = False
            schema.Columns.Add(colvarNCab)

            Dim colvarNComp As New TableSchema.TableColumn(schema)
            colvarNComp.ColumnName = "NComp"
            colvarNComp.DataType = DbType.AnsiString
            colvarNComp.MaxLength = 50
            colvarNComp.AutoIncrement = False
            colvarNComp.IsNullable = True
            colvarNComp.IsPrimaryKey = False
            colvarNComp.IsForeignKey = False
            colvarNComp.IsReadOnly = False
            schema.Columns.Add(colvarNComp)

            Dim colvarNProc As New TableSchema.TableColumn(schema)
            colvarNProc.ColumnName = "NProc"
            colvarNProc.DataType = DbType.AnsiString
            colvarNProc.MaxLength = 50
            colvarNProc.AutoIncrement = False
            colvarNProc.IsNullable = True
            colvarNProc.IsPrimaryKey = False
            colvarNProc.IsForeignKey = False
            colvarNProc.IsReadOnly = False
            schema.Columns.Add(colvarNProc)

            Dim colvarMntDoc As New TableSchema.TableColumn(schema)
            colvarMntDoc.ColumnName = "MntDoc"
            ' MntDoc and ValorRDF are Double columns, and their properties read them as Double?
            ' with 0.0 for null.
            colvarMntDoc.DataType = DbType.Double
            ' Double columns carry no length, like the integer and date columns.
            colvarMntDoc.MaxLength = 0
            colvarMntDoc.AutoIncrement = False
            colvarMntDoc.IsNullable = True
            colvarMntDoc.IsPrimaryKey = False
            colvarMntDoc.IsForeignKey = False
            colvarMntDoc.IsReadOnly = False
            schema.Columns.Add(colvarMntDoc)

            Dim colvarNFat As New TableSchema.TableColumn(schema)
            colvarNFat.ColumnName = "NFat"
            colvarNFat.DataType = DbType.AnsiString
            colvarNFat.MaxLength = 50
            colvarNFat.AutoIncrement = False
            colvarNFat.IsNullable = True
            colvarNFat.IsPrimaryKey = False
            colvarNFat.IsForeignKey = False
            colvarNFat.IsReadOnly = False
            schema.Columns.Add(colvarNFat)

            Dim colvarDataFatura As New TableSchema.TableColumn(schema)
            colvarDataFatura.ColumnName = "DataFatura"
            ' Declared as AnsiString rather than DateTime, so the database performs no date
            ' validation or date comparison on this column.
            colvarDataFatura.DataType = DbType.AnsiString
            colvarDataFatura.MaxLength = 50
            colvarDataFatura.AutoIncrement = False
            colvarDataFatura.IsNullable = True
            colvarDataFatura.IsPrimaryKey = False
            colvarDataFatura.IsForeignKey = False
            colvarDataFatura.IsReadOnly = False
            schema.Columns.Add(colvarDataFatura)

            Dim colvarNIFFornecedor As New TableSchema.TableColumn(schema)
            colvarNIFFornecedor.ColumnName = "NIFFornecedor"
            colvarNIFFornecedor.DataType = DbType.AnsiString
            colvarNIFFornecedor.MaxLength = 50
            colvarNIFFornecedor.AutoIncrement = False
            colvarNIFFornecedor.IsNullable = True
            colvarNIFFornecedor.IsPrimaryKey = False
            colvarNIFFornecedor.IsForeignKey = False
            colvarNIFFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarNIFFornecedor)

            Dim colvarNacionalidadeFornecedor As New TableSchema.TableColumn(schema)
            colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
            colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
            colvarNacionalidadeFornecedor.MaxLength = 50
            colvarNacionalidadeFornecedor.AutoIncrement = False
            colvarNacionalidadeFornecedor.IsNullable = True
            colvarNacionalidadeFornecedor.IsPrimaryKey = False
            colvarNacionalidadeFornecedor.IsForeignKey = False
            colvarNacionalidadeFornecedor.IsReadOnly = False
            schema.Columns.Add(colvarNacionalidadeFornecedor)

            Dim colvarValorRDF As New TableSchema.TableColumn(schema)
            colvarValorRDF.ColumnName = "ValorRDF"
            ' ValorRDF repeats the MntDoc declaration exactly: a nullable Double at index 20.
            colvarValorRDF.DataType = DbType.Double
            colvarValorRDF.MaxLength = 0
            colvarValorRDF.AutoIncrement = False
            colvarValorRDF.IsNullable = True
            colvarValorRDF.IsPrimaryKey = False
            colvarValorRDF.IsForeignKey = False
            colvarValorRDF.IsReadOnly = False
            schema.Columns.Add(colvarValorRDF)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' CreatedOn, ModifiedOn and DeletedOn are true DateTime columns, unlike DataFatura,
            ' even though all three sit among the audit columns with their string partners.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' The audit name columns allow 250 characters, against 50 for the other text columns.
            colvarCreatedBy.MaxLength = 250
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' DeletedOn and DeletedBy are ordinary nullable columns. Nothing in this class filters
            ' rows by them or acts on them when saving.
            Dim colvarDeletedOn As New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' BaseSchema is assigned only after all 27 columns are in place, so the Schema
            ' property never returns a partly built table. Registration with the provider under
            ' the table name follows.
            BaseSchema = schema
            ' add this schema to the provider's schema collection
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2021", schema)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so a query can be created before any instance
    ''' exists.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        ' The returned Query covers the whole table and is tied to this class's schema and its
        ' provider.
        Return New Query(Schema)
    End Function

#Region "Props"

    ''' <summary>
    ''' Every value property carries an XmlAttribute with its own column name. An instance therefore
    ''' serializes as one element whose attributes are the column values.
    ''' </summary>
    <XmlAttribute("PK_LancamentoPOCDadosExtra")> _
    Public Property PK_LancamentoPOCDadosExtra() As Integer
        Get
            ' The key column is not nullable in the schema, so this getter reads a plain Integer
            ' and has no HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
        End Get
        Set(ByVal value As Integer)
            ' For a new row the database assigns the identity value, so this setter matters when
            ' an existing row has to be addressed, as Update does.
            SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' Reading through Integer? lets a database null arrive as an empty Integer? instead of
            ' a number. The test below can only see that null at this step.
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            ' A null Ano reads as 0, which cannot be told apart from a stored 0. Check AnoHasValue
            ' when the difference matters. The same holds for every nullable Integer and Double
            ' property below.
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            ' The setter always stores a number, so it cannot put a null back. Setting AnoHasValue
            ' to False is the way to do that.
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property

    ''' <summary>
    ''' Ignored by XML serialization, so the flag is never written out. A null column is serialized
    ''' through its getter as the placeholder value, 0 or 1 January 1900, and after deserialization
    ''' it comes back as a real stored value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            ' The column is read directly rather than through Ano, which would already have turned
            ' a null into 0. Example: a stored null gives False and a stored 0 gives True, while
            ' Ano returns 0 in both cases.
            If Not GetColumnValue(Of Integer?)(Columns.Ano).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
            ' Setting False stores a database null. Setting True fills in 0 only when the column
            ' is null and leaves an existing value untouched.
            If Not value Then
                ' SetColumnValue with Nothing is how this class stores a database null in a
                ' column.
                SetColumnValue(Columns.Ano, Nothing)
            Else
                ' Inside this Else branch value is always True, so the test reduces to the column
                ' being null.
                If value And (Not val.HasValue) Then
                    ' Worked case: the column is null, and setting AnoHasValue to True stores 0,
                    ' so Ano then reads 0 and AnoHasValue reads True. If Ano already held 7, the
                    ' same assignment leaves 7.
                    SetColumnValue(Columns.Ano, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not value Then
                ' Setting FK_EscolaHasValue to False is the only route in this class to a null
                ' FK_Escola. The Integer setter, Insert and Update always write a number.
                SetColumnValue(Columns.FK_Escola, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NumeroLancamentoPOC")> _
    Public Property NumeroLancamentoPOC() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroLancamentoPOC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroLancamentoPOCHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
            If Not value Then
                SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.NumeroLancamentoPOC, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NumeroCabimento")> _
    Public Property NumeroCabimento() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCabimento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroCabimentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroCabimento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
            If Not value Then
                SetColumnValue(Columns.NumeroCabimento, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.NumeroCabimento, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DataCabimento")> _
    Public Property DataCabimento() As DateTime
        Get
            ' Date and DateTime name the same type in Visual Basic, so Date? here is the nullable
            ' form of the property's DateTime type.
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.DataCabimento)
            ' DateTime cannot be Nothing, so a null DataCabimento reads as 1 January 1900. Test
            ' DataCabimentoHasValue rather than comparing with that date, because a stored
            ' 1900-01-01 reads the same. The other date properties below follow the same rule.
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            ' Any DateTime is stored as given, including 1 January 1900. After that,
            ' DataCabimentoHasValue reads True.
            SetColumnValue(Columns.DataCabimento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataCabimentoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.DataCabimento).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.DataCabimento)
            If Not value Then
                ' Assigning Nothing to DataCabimento itself stores the DateTime default, 1 January
                ' of year 1, not a null, because a DateTime cannot hold Nothing. This branch is
                ' how a null date is stored.
                SetColumnValue(Columns.DataCabimento, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    ' Marking the date present when it is null stores 1 January 1900 as a real
                    ' value, and it is then saved like any other date.
                    SetColumnValue(Columns.DataCabimento, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NumeroAutorizacao")> _
    Public Property NumeroAutorizacao() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroAutorizacao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroAutorizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
            If Not value Then
                SetColumnValue(Columns.NumeroAutorizacao, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.NumeroAutorizacao, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DataAutorizacao")> _
    Public Property DataAutorizacao() As DateTime
        Get
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.DataAutorizacao)
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataAutorizacao, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataAutorizacaoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.DataAutorizacao).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.DataAutorizacao)
            If Not value Then
                SetColumnValue(Columns.DataAutorizacao, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    ' Worked case: DataAutorizacao is null, and setting DataAutorizacaoHasValue to
                    ' True stores 1900-01-01. DataAutorizacao then returns the same date it showed
                    ' for the null, but the flag now reads True.
                    SetColumnValue(Columns.DataAutorizacao, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NumeroCompromisso")> _
    Public Property NumeroCompromisso() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumeroCompromisso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumeroCompromissoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
            If Not value Then
                SetColumnValue(Columns.NumeroCompromisso, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.NumeroCompromisso, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DataCompromisso")> _
    Public Property DataCompromisso() As DateTime
        Get
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.DataCompromisso)
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DataCompromisso, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataCompromissoHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.DataCompromisso).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.DataCompromisso)
            If Not value Then
                SetColumnValue(Columns.DataCompromisso, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.DataCompromisso, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NumAlteracaoOrcamental")> _
    Public Property NumAlteracaoOrcamental() As Integer
        Get
            Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
            If Not temp.HasValue Then Return 0
            Return temp.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NumAlteracaoOrcamental, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NumAlteracaoOrcamentalHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
            If Not value Then
                SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NExp")> _
    Public Property NExp() As String
        Get
            ' Unlike the number and date properties, string properties pass the stored value
            ' straight through with no placeholder. That is why they have no HasValue companion.
            Return GetColumnValue(Of String)(Columns.NExp)
        End Get
        Set(ByVal value As String)
            ' A Nothing passed here is handed to SetColumnValue like any other value, the same
            ' call that the HasValue setters use to store a null.
            SetColumnValue(Columns.NExp, value)
        End Set
    End Property

    <XmlAttribute("NCab")> _
    Public Property NCab() As String
        Get
            Return GetColumnValue(Of String)(Columns.NCab)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NCab, value)
        End Set
    End Property

    <XmlAttribute("NComp")> _
    Public Property NComp() As String
        Get
            Return GetColumnValue(Of String)(Columns.NComp)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NComp, value)
        End Set
    End Property

    <XmlAttribute("NProc")> _
    Public Property NProc() As String
        Get
            Return GetColumnValue(Of String)(Columns.NProc)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NProc, value)
        End Set
    End Property

    <XmlAttribute("MntDoc")> _
    Public Property MntDoc() As Double
        Get
            ' Double? keeps a null amount separate from 0.0 at this step. The two become
            ' indistinguishable only at the return below.
            Dim temp As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
            ' A null MntDoc reads as 0.0, the same as a stored zero amount. Use MntDocHasValue to
            ' tell them apart.
            If Not temp.HasValue Then Return 0.0
            Return temp.Value
        End Get
        Set(ByVal value As Double)
            ' Any Double is stored as given, including 0.0. After that, MntDocHasValue reads True.
            SetColumnValue(Columns.MntDoc, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MntDocHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.MntDoc).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
            If Not value Then
                ' Setting MntDocHasValue to False is the way to store a null amount. The Double
                ' setter, Insert and Update always write a number.
                SetColumnValue(Columns.MntDoc, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    ' Worked case: MntDoc is null, and setting MntDocHasValue to True stores zero,
                    ' so MntDoc reads 0.0 and the flag reads True. An amount of 12.5 already
                    ' present would stay 12.5.
                    SetColumnValue(Columns.MntDoc, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("NFat")> _
    Public Property NFat() As String
        Get
            Return GetColumnValue(Of String)(Columns.NFat)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NFat, value)
        End Set
    End Property

    <XmlAttribute("DataFatura")> _
    Public Property DataFatura() As String
        Get
            ' DataFatura is a text column of up to 50 characters, not a date. The string is stored
            ' and returned as given, with no parsing or format check, unlike the DateTime columns.
            Return GetColumnValue(Of String)(Columns.DataFatura)
        End Get
        Set(ByVal value As String)
            ' The text goes in unchanged, whatever date format it is written in.
            SetColumnValue(Columns.DataFatura, value)
        End Set
    End Property

    <XmlAttribute("NIFFornecedor")> _
    Public Property NIFFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.NIFFornecedor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NIFFornecedor, value)
        End Set
    End Property

    <XmlAttribute("NacionalidadeFornecedor")> _
    Public Property NacionalidadeFornecedor() As String
        Get
            Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NacionalidadeFornecedor, value)
        End Set
    End Property

    <XmlAttribute("ValorRDF")> _
    Public Property ValorRDF() As Double
        Get
            Dim temp As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
            ' A null ValorRDF reads as 0.0. Use ValorRDFHasValue to tell it from a stored zero.
            If Not temp.HasValue Then Return 0.0
            Return temp.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorRDF, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorRDFHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Double?)(Columns.ValorRDF).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
            If Not value Then
                SetColumnValue(Columns.ValorRDF, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    ' As with MntDocHasValue, zero is filled in only when ValorRDF is null. An
                    ' existing amount is kept.
                    SetColumnValue(Columns.ValorRDF, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            ' CreatedOn is written only through this setter, CreatedOnHasValue, Insert and Update.
            ' No code in this class sets it on its own.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.CreatedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' The user name that Insert and Update pass to Save is a separate argument. Neither
            ' method copies it into CreatedBy, which holds only what the caller assigns.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            ' Update writes whatever ModifiedOn its caller passes. Nothing in this class
            ' substitutes the current time.
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.ModifiedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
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
            Dim temp As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not temp.HasValue Then Return New Date(1900, 1, 1)
            Return temp.Value
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If Not GetColumnValue(Of Date?)(Columns.DeletedOn).HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of Date?)(Columns.DeletedOn)
            If Not value Then
                ' Setting DeletedOnHasValue to False is the way in this class to clear DeletedOn
                ' back to null once a date has been stored.
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value And (Not val.HasValue) Then
                    SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            ' DeletedBy is plain text of up to 250 characters. No code in this class reads it.
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property
#End Region

#Region "Custom Methods"

    ''' <summary>
    ''' Every column except the identity key is set from the arguments. The Integer, Double and
    ''' DateTime parameters are not nullable, so rows created here never hold nulls in those columns
    ''' and their HasValue properties read True. A caller with no real date still has to pass one,
    ''' and it is saved as given. The database assigns the new key, and this method does not return
    ''' it.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAno As Integer, ByVal varFK_Escola As Integer, ByVal varNumeroLancamentoPOC As Integer, ByVal varNumeroCabimento As Integer, ByVal varDataCabimento As DateTime, ByVal varNumeroAutorizacao As Integer, ByVal varDataAutorizacao As DateTime, ByVal varNumeroCompromisso As Integer, ByVal varDataCompromisso As DateTime, ByVal varNumAlteracaoOrcamental As Integer, ByVal varNExp As String, ByVal varNCab As String, ByVal varNComp As String, ByVal varNProc As String, ByVal varMntDoc As Double, ByVal varNFat As String, ByVal varDataFatura As String, ByVal varNIFFornecedor As String, ByVal varNacionalidadeFornecedor As String, ByVal varValorRDF As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The constructor marks this item new, so the Save below inserts a row.
        Dim item As New M_LancamentoPOCDadosExtra_2021

        ' Each assignment goes through the matching property setter, so each value is written with
        ' SetColumnValue under its Columns name, the same path taken by code that sets the
        ' properties directly.
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        ' A value copied from an item whose DataCabimento column was null arrives as 1 January
        ' 1900 and is saved here as that date. The null therefore does not survive a copy through
        ' Insert.
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        ' The string arguments are reference types, so a caller can pass Nothing. That value
        ' reaches SetColumnValue unchanged through the property setter.
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        ' MntDoc and ValorRDF take a Double, so an amount must always be given. A 0.0 passed here
        ' is stored as a real zero, not a null.
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        ' DataFatura arrives as text and is stored as given, with no conversion to a date.
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        ' The audit dates and names are stored exactly as the caller passes them.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The name given to Save comes from the web request's user when a request is running.
        ' Otherwise it comes from the current thread's principal, so the same method serves web
        ' pages and code that runs outside a request.
        If Not System.Web.HttpContext.Current Is Nothing Then
            ' This branch runs only while HttpContext.Current is set, that is, while a web request
            ' is being handled on this thread.
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a request, the name comes from the thread principal, which depends on how
            ' the running process set its principal.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

    ''' <summary>
    ''' The row is rebuilt from the arguments rather than loaded first, so every column, including
    ''' the audit columns, is set from what the caller passes. No column can be left as it was. The
    ''' number and date parameters are not nullable, so a column that is null in the database cannot
    ''' stay null through this method.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOCDadosExtra As Integer, ByVal varAno As Integer, ByVal varFK_Escola As Integer, ByVal varNumeroLancamentoPOC As Integer, ByVal varNumeroCabimento As Integer, ByVal varDataCabimento As DateTime, ByVal varNumeroAutorizacao As Integer, ByVal varDataAutorizacao As DateTime, ByVal varNumeroCompromisso As Integer, ByVal varDataCompromisso As DateTime, ByVal varNumAlteracaoOrcamental As Integer, ByVal varNExp As String, ByVal varNCab As String, ByVal varNComp As String, ByVal varNProc As String, ByVal varMntDoc As Double, ByVal varNFat As String, ByVal varDataFatura As String, ByVal varNIFFornecedor As String, ByVal varNacionalidadeFornecedor As String, ByVal varValorRDF As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor applies SetDefaults and MarkNew. Every column is
        ' overwritten below, so the defaults never reach the row that Update writes.
        Dim item As New M_LancamentoPOCDadosExtra_2021

        ' This key selects the row that the update writes to. It is the only argument that is not
        ' itself a stored value.
        item.PK_LancamentoPOCDadosExtra = varPK_LancamentoPOCDadosExtra
        ' From here on, the assignments mirror Insert one for one, each going through its property
        ' setter.
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        ' As in Insert, a null date read from an existing item comes back as 1 January 1900 and is
        ' written into the row as that date.
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        ' CreatedOn and CreatedBy are overwritten too, so a caller that wants to keep the original
        ' creation values must read them first and pass them back.
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The constructor used above calls MarkNew. Without this line Save would insert a new row
        ' with a new identity value instead of updating the row keyed by
        ' varPK_LancamentoPOCDadosExtra.
        item.IsNew = False

        ' Same user lookup as in Insert, so an update made outside a web request is saved under
        ' the thread principal's name.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If

    End Sub

#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' Every accessor in this region reads through Schema, so it builds the schema on first use and
    ''' returns the same TableColumn object that GetTableSchema created.
    ''' </summary>
    Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
        Get
            ' Each index here is the position at which GetTableSchema adds the column, counting
            ' from 0 for PK_LancamentoPOCDadosExtra up to 26 for DeletedBy. If a column is added,
            ' removed or moved in GetTableSchema, every accessor in this region must be
            ' renumbered. Otherwise these properties silently return the wrong column.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            ' Index 1: Ano is the second column added, right after the key.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
        Get
            ' Index 5: DataCabimento is the sixth column added, after the key and four Int32
            ' columns.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
        Get
            ' Index 10 ends the block of number and date columns. Text columns start at index 11.
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
        Get
            ' Index 11: NExp is the first AnsiString column.
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property NCabColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property NCompColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property NProcColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property MntDocColumn() As TableSchema.TableColumn
        Get
            ' Index 15: MntDoc sits between NProc and NFat, so the text columns do not form one
            ' unbroken run of indexes.
            Return Schema.Columns(15)
        End Get
    End Property

    Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property

    Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
        Get
            ' Index 17: DataFatura sits among the text columns because it is declared AnsiString.
            Return Schema.Columns(17)
        End Get
    End Property

    Public Shared ReadOnly Property NIFFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(18)
        End Get
    End Property

    Public Shared ReadOnly Property NacionalidadeFornecedorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(19)
        End Get
    End Property

    Public Shared ReadOnly Property ValorRDFColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(20)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 21 starts the six audit columns, which run through index 26.
            Return Schema.Columns(21)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(22)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(23)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(24)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(25)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 26 is the last position. The schema holds 27 columns, so no higher index
            ' exists.
            Return Schema.Columns(26)
        End Get
    End Property

    ''' <summary>
    ''' The Shared name strings here are what every property passes to GetColumnValue and
    ''' SetColumnValue. Nothing in this class creates an instance of the structure.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. x is the only one
        ''' here, since all column names are Shared.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These strings must match the ColumnName values in GetTableSchema exactly, because every
        ''' property getter and setter looks up its column by them.
        ''' </summary>
        Public Shared PK_LancamentoPOCDadosExtra As String = "PK_LancamentoPOCDadosExtra"
        Public Shared Ano As String = "Ano"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared NumeroLancamentoPOC As String = "NumeroLancamentoPOC"
        Public Shared NumeroCabimento As String = "NumeroCabimento"
        Public Shared DataCabimento As String = "DataCabimento"
        Public Shared NumeroAutorizacao As String = "NumeroAutorizacao"
        Public Shared DataAutorizacao As String = "DataAutorizacao"
        Public Shared NumeroCompromisso As String = "NumeroCompromisso"
        Public Shared DataCompromisso As String = "DataCompromisso"
        Public Shared NumAlteracaoOrcamental As String = "NumAlteracaoOrcamental"
        Public Shared NExp As String = "NExp"
        Public Shared NCab As String = "NCab"
        Public Shared NComp As String = "NComp"
        Public Shared NProc As String = "NProc"
        ''' <summary>
        ''' The fields follow the same order as GetTableSchema, with MntDoc between NProc and NFat,
        ''' but the properties find their columns by name, not by position.
        ''' </summary>
        Public Shared MntDoc As String = "MntDoc"
        Public Shared NFat As String = "NFat"
        Public Shared DataFatura As String = "DataFatura"
        Public Shared NIFFornecedor As String = "NIFFornecedor"
        Public Shared NacionalidadeFornecedor As String = "NacionalidadeFornecedor"
        Public Shared ValorRDF As String = "ValorRDF"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        ''' <summary>
        ''' DeletedBy is the last of the 27 names and matches index 26 in the accessors above.
        ''' </summary>
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure

#End Region

End Class
End Namespace
