' Maps one row of the dbo.M_EncargoProduto table, reached through the SubSonic provider named
' SubSonicProviderContabilidade, to an ActiveRecord object with typed properties. A shared table
' schema of fifteen columns is built once by GetTableSchema and registered with that provider.
' Every constructor builds it before applying defaults or loading a row, and the Schema property
' builds it on demand for shared callers. Each property reads or writes its column through
' GetColumnValue and SetColumnValue, using the names in the Columns structure, and maps database
' NULL to a fixed fallback; nullable value columns also get a paired HasValue property. The shared
' Insert and Update methods fill every column from their arguments and save under the current
' user's name, and the typed column accessors return schema columns by position.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Query
Imports SubSonic.DataService

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_EncargoProduto table.
''' </summary>
<Serializable()> _
Public Class M_EncargoProduto
    Inherits ActiveRecord(Of M_EncargoProduto)
#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Creates a new, unsaved row. The schema is built first, then the class defaults are applied
    ''' through InitSetDefaults, and MarkNew flags the instance as new so that a later Save inserts
    ''' a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' With useDatabaseDefaults True, ForceDefaults runs instead of SetDefaults. With False,
    ''' neither runs, so every column starts unset. In both cases the instance is still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper over the inherited SetDefaults, shared by the parameterless, key and
    ''' column-value constructors.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value. Defaults are applied first, so any column
    ''' LoadByKey fills replaces them. Unlike the two constructors above, this one does not call
    ''' MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row whose column columnName holds columnValue. Passing a name from the Columns
    ''' structure keeps columnName in step with the schema's ColumnName strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared because the schema belongs to the type, not to an instance. Every constructor calls
    ''' it first so the column list exists before defaults or loaded values are applied.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Lets shared members such as CreatedQuery and the typed column properties work before any
    ''' instance exists. If BaseSchema is still Nothing, it builds the schema through SetSQLProps
    ''' and then returns it.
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
    ''' Guarded by IsSchemaInitialized, so after the first build a repeated call does nothing. The
    ''' order of the Columns.Add calls below fixes the positions that the typed column properties
    ''' read by index. New columns therefore have to be appended after FK_IvaInicial, not inserted
    ''' between existing ones.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim tableSchema As TableSchema.Table = New TableSchema.Table("M_EncargoProduto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The collection has to exist before the first Add below.
            tableSchema.Columns = New TableSchema.TableColumnCollection()
            ' Places the table in the dbo schema, alongside the table name given to the
            ' constructor above.
            tableSchema.SchemaName = "dbo"
            'columns

            Dim colvarPK_EncargoProduto As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarPK_EncargoProduto.ColumnName = "PK_EncargoProduto"
            colvarPK_EncargoProduto.DataType = DbType.Int32
            colvarPK_EncargoProduto.MaxLength = 0
            ' The database generates this key, which is why Insert never assigns
            ' PK_EncargoProduto. It is also the only column declared non-nullable, and its getter
            ' reads a plain Integer with no HasValue pair.
            colvarPK_EncargoProduto.AutoIncrement = True
            colvarPK_EncargoProduto.IsNullable = False
            colvarPK_EncargoProduto.IsPrimaryKey = True
            colvarPK_EncargoProduto.IsForeignKey = False
            colvarPK_EncargoProduto.IsReadOnly = False

            tableSchema.Columns.Add(colvarPK_EncargoProduto)

            Dim colvarFK_Encargo As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarFK_Encargo.ColumnName = "FK_Encargo"
            colvarFK_Encargo.DataType = DbType.Int32
            colvarFK_Encargo.MaxLength = 0
            colvarFK_Encargo.AutoIncrement = False
            ' Nullable, so reads go through Nullable(Of Integer), and FK_EncargoHasValue can tell
            ' a stored NULL apart from a stored 0.
            colvarFK_Encargo.IsNullable = True
            colvarFK_Encargo.IsPrimaryKey = False
            colvarFK_Encargo.IsForeignKey = False
            colvarFK_Encargo.IsReadOnly = False

            tableSchema.Columns.Add(colvarFK_Encargo)

            Dim colvarFK_Produto As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarFK_Produto.ColumnName = "FK_Produto"
            colvarFK_Produto.DataType = DbType.Int32
            colvarFK_Produto.MaxLength = 0
            colvarFK_Produto.AutoIncrement = False
            colvarFK_Produto.IsNullable = True
            colvarFK_Produto.IsPrimaryKey = False
            colvarFK_Produto.IsForeignKey = False
            colvarFK_Produto.IsReadOnly = False

            tableSchema.Columns.Add(colvarFK_Produto)

            Dim colvarFK_RelacaoNecessidadesValor_Deleted As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarFK_RelacaoNecessidadesValor_Deleted.ColumnName = "FK_RelacaoNecessidadesValor_Deleted"
            colvarFK_RelacaoNecessidadesValor_Deleted.DataType = DbType.Int32
            colvarFK_RelacaoNecessidadesValor_Deleted.MaxLength = 0
            colvarFK_RelacaoNecessidadesValor_Deleted.AutoIncrement = False
            colvarFK_RelacaoNecessidadesValor_Deleted.IsNullable = True
            colvarFK_RelacaoNecessidadesValor_Deleted.IsPrimaryKey = False
            colvarFK_RelacaoNecessidadesValor_Deleted.IsForeignKey = False
            colvarFK_RelacaoNecessidadesValor_Deleted.IsReadOnly = False

            tableSchema.Columns.Add(colvarFK_RelacaoNecessidadesValor_Deleted)

            Dim colvarQuantidadeRequisitada As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarQuantidadeRequisitada.ColumnName = "QuantidadeRequisitada"
            ' Quantities and prices use DbType.Double, so they are held as binary floating point
            ' rather than as an exact decimal type.
            colvarQuantidadeRequisitada.DataType = DbType.Double
            colvarQuantidadeRequisitada.MaxLength = 0
            colvarQuantidadeRequisitada.AutoIncrement = False
            colvarQuantidadeRequisitada.IsNullable = True
            colvarQuantidadeRequisitada.IsPrimaryKey = False
            colvarQuantidadeRequisitada.IsForeignKey = False
            colvarQuantidadeRequisitada.IsReadOnly = False

            tableSchema.Columns.Add(colvarQuantidadeRequisitada)

            Dim colvarPrecoSemIva As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarPrecoSemIva.ColumnName = "PrecoSemIva"
            colvarPrecoSemIva.DataType = DbType.Double
            colvarPrecoSemIva.MaxLength = 0
            colvarPrecoSemIva.AutoIncrement = False
            colvarPrecoSemIva.IsNullable = True
            colvarPrecoSemIva.IsPrimaryKey = False
            colvarPrecoSemIva.IsForeignKey = False
            colvarPrecoSemIva.IsReadOnly = False

            tableSchema.Columns.Add(colvarPrecoSemIva)

            Dim colvarFK_Iva As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarFK_Iva.ColumnName = "FK_Iva"
            colvarFK_Iva.DataType = DbType.Int32
            colvarFK_Iva.MaxLength = 0
            colvarFK_Iva.AutoIncrement = False
            colvarFK_Iva.IsNullable = True
            colvarFK_Iva.IsPrimaryKey = False
            colvarFK_Iva.IsForeignKey = False
            colvarFK_Iva.IsReadOnly = False

            tableSchema.Columns.Add(colvarFK_Iva)

            Dim colvarNotaCredito As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarNotaCredito.ColumnName = "NotaCredito"
            ' A nullable bit column can hold True, False or NULL. The NotaCredito property folds
            ' NULL into False, and NotaCreditoHasValue keeps the three states apart.
            colvarNotaCredito.DataType = DbType.Boolean
            colvarNotaCredito.MaxLength = 0
            colvarNotaCredito.AutoIncrement = False
            colvarNotaCredito.IsNullable = True
            colvarNotaCredito.IsPrimaryKey = False
            colvarNotaCredito.IsForeignKey = False
            colvarNotaCredito.IsReadOnly = False

            tableSchema.Columns.Add(colvarNotaCredito)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' Nullable date. The CreatedOn getter turns NULL into the fixed date 1900-01-01.
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            tableSchema.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' AnsiString with MaxLength 50 describes a non-Unicode text column of up to 50
            ' characters. The same settings apply to ModifiedBy below.
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            tableSchema.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            tableSchema.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            tableSchema.Columns.Add(colvarModifiedBy)

            ' The three ...Inicial columns repeat the types and nullability of
            ' QuantidadeRequisitada, PrecoSemIva and FK_Iva. Nothing in this class copies values
            ' between the two sets; each column is read and written on its own.
            Dim colvarQuantidadeRequisitadaInicial As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarQuantidadeRequisitadaInicial.ColumnName = "QuantidadeRequisitadaInicial"
            colvarQuantidadeRequisitadaInicial.DataType = DbType.Double
            colvarQuantidadeRequisitadaInicial.MaxLength = 0
            colvarQuantidadeRequisitadaInicial.AutoIncrement = False
            colvarQuantidadeRequisitadaInicial.IsNullable = True
            colvarQuantidadeRequisitadaInicial.IsPrimaryKey = False
            colvarQuantidadeRequisitadaInicial.IsForeignKey = False
            colvarQuantidadeRequisitadaInicial.IsReadOnly = False

            tableSchema.Columns.Add(colvarQuantidadeRequisitadaInicial)

            Dim colvarPrecoSemIvaInicial As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarPrecoSemIvaInicial.ColumnName = "PrecoSemIvaInicial"
            colvarPrecoSemIvaInicial.DataType = DbType.Double
            colvarPrecoSemIvaInicial.MaxLength = 0
            colvarPrecoSemIvaInicial.AutoIncrement = False
            colvarPrecoSemIvaInicial.IsNullable = True
            colvarPrecoSemIvaInicial.IsPrimaryKey = False
            colvarPrecoSemIvaInicial.IsForeignKey = False
            colvarPrecoSemIvaInicial.IsReadOnly = False

            tableSchema.Columns.Add(colvarPrecoSemIvaInicial)

            Dim colvarFK_IvaInicial As TableSchema.TableColumn = New TableSchema.TableColumn(tableSchema)
            colvarFK_IvaInicial.ColumnName = "FK_IvaInicial"
            colvarFK_IvaInicial.DataType = DbType.Int32
            colvarFK_IvaInicial.MaxLength = 0
            colvarFK_IvaInicial.AutoIncrement = False
            colvarFK_IvaInicial.IsNullable = True
            colvarFK_IvaInicial.IsPrimaryKey = False
            colvarFK_IvaInicial.IsForeignKey = False
            colvarFK_IvaInicial.IsReadOnly = False

            tableSchema.Columns.Add(colvarFK_IvaInicial)

            ' BaseSchema is assigned only after all fifteen columns have been added. The table is
            ' then registered with the provider under its table name, so queries that name the
            ' table can find this schema.
            BaseSchema = tableSchema
            ' add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoProduto", tableSchema)
        End If
    End Sub
#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Returns a SubSonic Query over this table. Going through the Schema property guarantees the
    ''' table is built and registered before the query uses it.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings. Every property accessor below looks up its column
    ''' through these names rather than through string literals.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance field or event; the shared
        ''' members alone would not satisfy that rule.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Each string must match the ColumnName set in GetTableSchema exactly, because
        ''' GetColumnValue and SetColumnValue find columns by name.
        ''' </summary>
        Public Shared PK_EncargoProduto As String = "PK_EncargoProduto"
        Public Shared FK_Encargo As String = "FK_Encargo"
        Public Shared FK_Produto As String = "FK_Produto"
        Public Shared FK_RelacaoNecessidadesValor_Deleted As String = "FK_RelacaoNecessidadesValor_Deleted"
        Public Shared QuantidadeRequisitada As String = "QuantidadeRequisitada"
        Public Shared PrecoSemIva As String = "PrecoSemIva"
        Public Shared FK_Iva As String = "FK_Iva"
        Public Shared NotaCredito As String = "NotaCredito"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared QuantidadeRequisitadaInicial As String = "QuantidadeRequisitadaInicial"
        Public Shared PrecoSemIvaInicial As String = "PrecoSemIvaInicial"
        Public Shared FK_IvaInicial As String = "FK_IvaInicial"
    End Structure

#End Region

#Region "Properties"
    ''' <summary>
    ''' Serialized as an XML attribute with the column's name. The column is non-nullable, so the
    ''' getter reads a plain Integer without a NULL fallback.
    ''' </summary>
    <XmlAttribute("PK_EncargoProduto")> _
    Public Property PK_EncargoProduto() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_EncargoProduto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncargoProduto, value)
        End Set
    End Property
    ''' <summary>
    ''' Reads NULL as 0, so a returned 0 can mean either a stored 0 or no value. The setter always
    ''' writes the given integer, so this property can never store NULL.
    ''' </summary>
    <XmlAttribute("FK_Encargo")> _
    Public Property FK_Encargo() As Integer
        Get
            Dim varFK_Encargo As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo)
            ' Example: with the column NULL, HasValue is False and the property returns 0. With
            ' the column 42, it returns 42.
            If Not varFK_Encargo.HasValue Then Return 0 Else Return varFK_Encargo.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Encargo, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this helper out of serialization. The getter is True exactly when the column
    ''' holds a non-NULL value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True writes 0 only when the column is currently
            ' NULL and leaves any existing value alone. Example: a column holding 7 stays 7. A
            ' NULL column becomes 0, after which FK_Encargo still reads 0 but FK_EncargoHasValue
            ' now reads True.
            If Not value Then
                SetColumnValue(Columns.FK_Encargo, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Encargo) Is Nothing) Then
                SetColumnValue(Columns.FK_Encargo, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same NULL-to-0 mapping as FK_Encargo. Check FK_ProdutoHasValue before treating 0 as a real
    ''' key value.
    ''' </summary>
    <XmlAttribute("FK_Produto")> _
    Public Property FK_Produto() As Integer
        Get
            Dim varFK_Produto As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto)
            If Not varFK_Produto.HasValue Then Return 0 Else Return varFK_Produto.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Produto, value)
        End Set
    End Property
    ''' <summary>
    ''' False stores NULL; True stores 0 only if the column is NULL, keeping any existing value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ProdutoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_Produto, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Produto) Is Nothing) Then
                SetColumnValue(Columns.FK_Produto, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads NULL as 0. The setter cannot store NULL; FK_RelacaoNecessidadesValor_DeletedHasValue =
    ''' False is the only way to clear the column.
    ''' </summary>
    <XmlAttribute("FK_RelacaoNecessidadesValor_Deleted")> _
    Public Property FK_RelacaoNecessidadesValor_Deleted() As Integer
        Get
            Dim varFK_RelacaoNecessidadesValor_Deleted As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor_Deleted)
            If Not varFK_RelacaoNecessidadesValor_Deleted.HasValue Then Return 0 Else Return varFK_RelacaoNecessidadesValor_Deleted.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadesValor_Deleted, value)
        End Set
    End Property
    ''' <summary>
    ''' Pairs with the property above using the same rule: False clears the column to NULL, and True
    ''' fills in 0 only when the column is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesValor_DeletedHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor_Deleted) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor_Deleted, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_RelacaoNecessidadesValor_Deleted) Is Nothing) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor_Deleted, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL reads as 0.0. Code that adds these values up counts a NULL row as zero unless it checks
    ''' QuantidadeRequisitadaHasValue.
    ''' </summary>
    <XmlAttribute("QuantidadeRequisitada")> _
    Public Property QuantidadeRequisitada() As Double
        Get
            Dim varQuantidadeRequisitada As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitada)
            If Not varQuantidadeRequisitada.HasValue Then Return 0 Else Return varQuantidadeRequisitada.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.QuantidadeRequisitada, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL column stores 0.0. Setting True on a column holding 3.5 keeps 3.5.
    ''' </summary>
    <XmlIgnore()> _
    Public Property QuantidadeRequisitadaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitada) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.QuantidadeRequisitada, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitada) Is Nothing) Then
                SetColumnValue(Columns.QuantidadeRequisitada, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same NULL-to-0.0 mapping as QuantidadeRequisitada. A row with no price and a row priced at
    ''' zero read the same here.
    ''' </summary>
    <XmlAttribute("PrecoSemIva")> _
    Public Property PrecoSemIva() As Double
        Get
            Dim varPrecoSemIva As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIva)
            If Not varPrecoSemIva.HasValue Then Return 0 Else Return varPrecoSemIva.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.PrecoSemIva, value)
        End Set
    End Property
    ''' <summary>
    ''' Use this to tell a stored price of 0 from no price at all. Setting it False writes NULL into
    ''' PrecoSemIva.
    ''' </summary>
    <XmlIgnore()> _
    Public Property PrecoSemIvaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIva) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.PrecoSemIva, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIva) Is Nothing) Then
                SetColumnValue(Columns.PrecoSemIva, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL reads as 0, and the setter always writes an integer.
    ''' </summary>
    <XmlAttribute("FK_Iva")> _
    Public Property FK_Iva() As Integer
        Get
            Dim varFK_Iva As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva)
            If Not varFK_Iva.HasValue Then Return 0 Else Return varFK_Iva.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Iva, value)
        End Set
    End Property
    ''' <summary>
    ''' The same clear-to-NULL and fill-with-0 rules as the other nullable integer columns.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_IvaHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_Iva, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Iva) Is Nothing) Then
                SetColumnValue(Columns.FK_Iva, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL and False both read as False here. Only NotaCreditoHasValue separates them.
    ''' </summary>
    <XmlAttribute("NotaCredito")> _
    Public Property NotaCredito() As Boolean
        Get
            Dim varNotaCredito As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.NotaCredito)
            If Not varNotaCredito.HasValue Then Return False Else Return varNotaCredito.Value
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.NotaCredito, value)
        End Set
    End Property
    ''' <summary>
    ''' When set True on a NULL column, False is written as the placeholder, so NotaCredito reads
    ''' False either way.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NotaCreditoHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Boolean))(Columns.NotaCredito) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.NotaCredito, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Boolean))(Columns.NotaCredito) Is Nothing) Then
                SetColumnValue(Columns.NotaCredito, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL reads as the fixed date 1900-01-01, not as Date.MinValue. Date comparisons on this
    ''' property therefore treat NULL rows as very old.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            Dim varCreatedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not varCreatedOn.HasValue Then Return New Date(1900, 1, 1) Else Return varCreatedOn.Value
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a NULL column writes the same 1900-01-01 that the getter returns for NULL.
    ''' The property value looks unchanged; only this flag shows the difference.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing) Then
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Strings can already hold Nothing, so this column has no HasValue pair. The getter returns
    ''' the column value without substituting anything.
    ''' </summary>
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
    ''' Same 1900-01-01 fallback for NULL as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As Date
        Get
            Dim varModifiedOn As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not varModifiedOn.HasValue Then Return New Date(1900, 1, 1) Else Return varModifiedOn.Value
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' False clears ModifiedOn to NULL. True on a NULL column writes 1900-01-01.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing) Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like CreatedBy, this has no HasValue pair; the value is read and written as is.
    ''' </summary>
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
    ''' NULL reads as 0.0. This column is independent of QuantidadeRequisitada; neither property
    ''' reads or writes the other.
    ''' </summary>
    <XmlAttribute("QuantidadeRequisitadaInicial")> _
    Public Property QuantidadeRequisitadaInicial() As Double
        Get
            Dim varQuantidadeRequisitadaInicial As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitadaInicial)
            If Not varQuantidadeRequisitadaInicial.HasValue Then Return 0 Else Return varQuantidadeRequisitadaInicial.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.QuantidadeRequisitadaInicial, value)
        End Set
    End Property
    ''' <summary>
    ''' Same rules as the other Double HasValue helpers: False writes NULL, and True writes 0 only
    ''' when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property QuantidadeRequisitadaInicialHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitadaInicial) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.QuantidadeRequisitadaInicial, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Double))(Columns.QuantidadeRequisitadaInicial) Is Nothing) Then
                SetColumnValue(Columns.QuantidadeRequisitadaInicial, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL reads as 0.0, and the setter cannot store NULL.
    ''' </summary>
    <XmlAttribute("PrecoSemIvaInicial")> _
    Public Property PrecoSemIvaInicial() As Double
        Get
            Dim varPrecoSemIvaInicial As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIvaInicial)
            If Not varPrecoSemIvaInicial.HasValue Then Return 0 Else Return varPrecoSemIvaInicial.Value
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.PrecoSemIvaInicial, value)
        End Set
    End Property
    ''' <summary>
    ''' Use this to tell a stored 0 apart from NULL in PrecoSemIvaInicial.
    ''' </summary>
    <XmlIgnore()> _
    Public Property PrecoSemIvaInicialHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIvaInicial) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.PrecoSemIvaInicial, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Double))(Columns.PrecoSemIvaInicial) Is Nothing) Then
                SetColumnValue(Columns.PrecoSemIvaInicial, 0)
            End If
        End Set
    End Property
    ''' <summary>
    ''' NULL reads as 0. The setter always writes the given integer.
    ''' </summary>
    <XmlAttribute("FK_IvaInicial")> _
    Public Property FK_IvaInicial() As Integer
        Get
            Dim varFK_IvaInicial As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_IvaInicial)
            If Not varFK_IvaInicial.HasValue Then Return 0 Else Return varFK_IvaInicial.Value
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_IvaInicial, value)
        End Set
    End Property
    ''' <summary>
    ''' False clears FK_IvaInicial to NULL. True writes 0 only when it is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_IvaInicialHasValue() As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_IvaInicial) Is Nothing)
        End Get
        Set(ByVal value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_IvaInicial, Nothing)
            ElseIf value And (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_IvaInicial) Is Nothing) Then
                SetColumnValue(Columns.FK_IvaInicial, 0)
            End If
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Builds a new instance, which the parameterless constructor marks new, assigns every column
    ''' except the auto-increment key, and saves it. Every parameter except the two strings is a
    ''' non-nullable value type, so this path cannot store NULL in those columns. Passing 0 stores
    ''' 0; leaving a column NULL requires an instance and its HasValue setter.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Encargo As Integer, ByVal varFK_Produto As Integer, ByVal varFK_RelacaoNecessidadesValor_Deleted As Integer, ByVal varQuantidadeRequisitada As Double, ByVal varPrecoSemIva As Double, ByVal varFK_Iva As Integer, ByVal varNotaCredito As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varQuantidadeRequisitadaInicial As Double, ByVal varPrecoSemIvaInicial As Double, ByVal varFK_IvaInicial As Integer)
        Dim item As New M_EncargoProduto()
        item.FK_Encargo = varFK_Encargo
        item.FK_Produto = varFK_Produto
        item.FK_RelacaoNecessidadesValor_Deleted = varFK_RelacaoNecessidadesValor_Deleted
        item.QuantidadeRequisitada = varQuantidadeRequisitada
        item.PrecoSemIva = varPrecoSemIva
        item.FK_Iva = varFK_Iva
        item.NotaCredito = varNotaCredito
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.QuantidadeRequisitadaInicial = varQuantidadeRequisitadaInicial
        item.PrecoSemIvaInicial = varPrecoSemIvaInicial
        item.FK_IvaInicial = varFK_IvaInicial

        ' Chooses the user name passed to Save. Inside a web request it comes from the HttpContext
        ' user; otherwise it comes from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Does not load the existing row. It builds a fresh instance, sets the key and every other
    ''' column from the arguments, and saves. Every column is therefore overwritten, including
    ''' CreatedOn and CreatedBy, and none of the non-string columns can be set to NULL this way.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncargoProduto As Integer, ByVal varFK_Encargo As Integer, ByVal varFK_Produto As Integer, ByVal varFK_RelacaoNecessidadesValor_Deleted As Integer, ByVal varQuantidadeRequisitada As Double, ByVal varPrecoSemIva As Double, ByVal varFK_Iva As Integer, ByVal varNotaCredito As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varQuantidadeRequisitadaInicial As Double, ByVal varPrecoSemIvaInicial As Double, ByVal varFK_IvaInicial As Integer)
        Dim item As New M_EncargoProduto()
        item.PK_EncargoProduto = varPK_EncargoProduto
        item.FK_Encargo = varFK_Encargo
        item.FK_Produto = varFK_Produto
        item.FK_RelacaoNecessidadesValor_Deleted = varFK_RelacaoNecessidadesValor_Deleted
        item.QuantidadeRequisitada = varQuantidadeRequisitada
        item.PrecoSemIva = varPrecoSemIva
        item.FK_Iva = varFK_Iva
        item.NotaCredito = varNotaCredito
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.QuantidadeRequisitadaInicial = varQuantidadeRequisitadaInicial
        item.PrecoSemIvaInicial = varPrecoSemIvaInicial
        item.FK_IvaInicial = varFK_IvaInicial

        ' The constructor called MarkNew, so IsNew is reset here, after construction, so that Save
        ' updates the row identified by PK_EncargoProduto instead of inserting a new one.
        item.IsNew = False
        ' Same choice of user name as Insert: the web request user when there is one, otherwise
        ' the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region " Typed Columns "

    ''' <summary>
    ''' Each typed column is fetched by its position in the schema's column list, which is the order
    ''' of the Adds in GetTableSchema. PK_EncargoProduto was added first, so it is index 0. Going
    ''' through Schema builds the table first if needed.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncargoProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' FK_Encargo was the second Add, so it sits at index 1.
    ''' </summary>
    Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    ''' <summary>
    ''' FK_Produto is the third Add, at index 2.
    ''' </summary>
    Public Shared ReadOnly Property FK_ProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' The fourth Add, at index 3.
    ''' </summary>
    Public Shared ReadOnly Property FK_RelacaoNecessidadesValor_DeletedColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' QuantidadeRequisitada is the fifth Add, so it is index 4. If a column were inserted ahead of
    ''' it in GetTableSchema, this property would return the wrong column.
    ''' </summary>
    Public Shared ReadOnly Property QuantidadeRequisitadaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Sixth Add, at index 5.
    ''' </summary>
    Public Shared ReadOnly Property PrecoSemIvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' FK_Iva, the seventh Add, at index 6.
    ''' </summary>
    Public Shared ReadOnly Property FK_IvaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' NotaCredito, the eighth Add, at index 7.
    ''' </summary>
    Public Shared ReadOnly Property NotaCreditoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' CreatedOn, the ninth Add, at index 8.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' CreatedBy, the tenth Add, at index 9.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    ''' <summary>
    ''' ModifiedOn, the eleventh Add, at index 10.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' ModifiedBy, the twelfth Add, at index 11.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' QuantidadeRequisitadaInicial, the thirteenth Add, at index 12.
    ''' </summary>
    Public Shared ReadOnly Property QuantidadeRequisitadaInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    ''' <summary>
    ''' PrecoSemIvaInicial, the fourteenth Add, at index 13.
    ''' </summary>
    Public Shared ReadOnly Property PrecoSemIvaInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    ''' <summary>
    ''' FK_IvaInicial is the last of the fifteen Adds, so it is the highest index, 14.
    ''' </summary>
    Public Shared ReadOnly Property FK_IvaInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

#End Region

End Class
End Namespace
