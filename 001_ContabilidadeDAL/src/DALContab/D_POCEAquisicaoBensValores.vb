' Maps one database table to an ActiveRecord type. Every constructor first runs SetSQLProps, which
' builds the column schema once, stores it in BaseSchema and registers it with the
' SubSonicProviderContabilidade provider; only after that does it apply defaults or load a row.
' Each property reads or writes its column through GetColumnValue and SetColumnValue, using the
' names in the Columns structure. Nullable number and date columns appear as non-nullable values
' with a fallback, and paired HasValue properties detect or store NULL. The shared Insert and
' Update fill a record from arguments and save it under the current user's name, and the typed
' column accessors fetch schema columns by position.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEAquisicaoBensValores table.
''' </summary>
<Serializable()> _
Public Class D_POCEAquisicaoBensValores
    Inherits ActiveRecord(Of D_POCEAquisicaoBensValores)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Constructor for a new row. It ensures the schema exists, applies SetDefaults through
    ''' InitSetDefaults, then calls MarkNew so that a later Save treats the record as new.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With False, no defaults are applied at all. With True, ForceDefaults is called instead of
    ''' SetDefaults. The record is marked new in both cases.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Loads an existing row by primary key value after the schema and defaults are in place.
    ''' Unlike the two constructors above, it does not call MarkNew.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column name and value. The name is expected to match one of the
    ''' ColumnName values defined in GetTableSchema, such as the constants in Columns.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the schema exists before defaults or loading touch
    ''' any column.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first access. Shared members such as CreateQuery and the typed
    ''' column accessors therefore work without any instance having been constructed.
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
    ''' Runs its body only while IsSchemaInitialized is False. It defines the table and each column,
    ''' assigns the result to BaseSchema, and registers it with the provider under the table name so
    ''' that queries against that name can find it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCEAquisicaoBensValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKPOCEAquisicaoBensValores As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKPOCEAquisicaoBensValores.ColumnName = "PK_POCEAquisicaoBensValores"
            colvarPKPOCEAquisicaoBensValores.DataType = DbType.Int32
            colvarPKPOCEAquisicaoBensValores.MaxLength = 0
            ' An auto-increment identity key. Insert never assigns it, and Update needs it to
            ' identify the row to write.
            colvarPKPOCEAquisicaoBensValores.AutoIncrement = True
            colvarPKPOCEAquisicaoBensValores.IsNullable = False
            colvarPKPOCEAquisicaoBensValores.IsPrimaryKey = True
            colvarPKPOCEAquisicaoBensValores.IsForeignKey = False
            colvarPKPOCEAquisicaoBensValores.IsReadOnly = False
            schema.Columns.Add(colvarPKPOCEAquisicaoBensValores)

            ' Despite the Fk prefix, IsForeignKey is False here and for FkInventario, so the
            ' schema records no relation to another table.
            Dim colvarFk_AquisicaoBens As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFk_AquisicaoBens.ColumnName = "Fk_AquisicaoBens"
            colvarFk_AquisicaoBens.DataType = DbType.Int32
            colvarFk_AquisicaoBens.MaxLength = 0
            colvarFk_AquisicaoBens.AutoIncrement = False
            colvarFk_AquisicaoBens.IsNullable = True
            colvarFk_AquisicaoBens.IsPrimaryKey = False
            colvarFk_AquisicaoBens.IsForeignKey = False
            colvarFk_AquisicaoBens.IsReadOnly = False
            schema.Columns.Add(colvarFk_AquisicaoBens)

            Dim colvarFkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkInventario.ColumnName = "FkInventario"
            colvarFkInventario.DataType = DbType.Int32
            colvarFkInventario.MaxLength = 0
            colvarFkInventario.AutoIncrement = False
            colvarFkInventario.IsNullable = True
            colvarFkInventario.IsPrimaryKey = False
            colvarFkInventario.IsForeignKey = False
            colvarFkInventario.IsReadOnly = False
            schema.Columns.Add(colvarFkInventario)

            Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNumInventario.ColumnName = "NumInventario"
            colvarNumInventario.DataType = DbType.Int32
            colvarNumInventario.MaxLength = 0
            colvarNumInventario.AutoIncrement = False
            colvarNumInventario.IsNullable = True
            colvarNumInventario.IsPrimaryKey = False
            colvarNumInventario.IsForeignKey = False
            colvarNumInventario.IsReadOnly = False
            schema.Columns.Add(colvarNumInventario)

            ' AnsiString columns declare their length limit, here 255. The Int32, Double and
            ' DateTime columns all use 0.
            Dim colvarClPatrimonial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarClPatrimonial.ColumnName = "ClPatrimonial"
            colvarClPatrimonial.DataType = DbType.AnsiString
            colvarClPatrimonial.MaxLength = 255
            colvarClPatrimonial.AutoIncrement = False
            colvarClPatrimonial.IsNullable = True
            colvarClPatrimonial.IsPrimaryKey = False
            colvarClPatrimonial.IsForeignKey = False
            colvarClPatrimonial.IsReadOnly = False
            schema.Columns.Add(colvarClPatrimonial)

            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            ' Stored as DbType.Double, a binary floating-point type, so amounts can carry rounding
            ' error.
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False
            schema.Columns.Add(colvarValor)

            Dim colvarDescricaoAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoAquisicao.ColumnName = "DescricaoAquisicao"
            colvarDescricaoAquisicao.DataType = DbType.AnsiString
            colvarDescricaoAquisicao.MaxLength = 255
            colvarDescricaoAquisicao.AutoIncrement = False
            colvarDescricaoAquisicao.IsNullable = True
            colvarDescricaoAquisicao.IsPrimaryKey = False
            colvarDescricaoAquisicao.IsForeignKey = False
            colvarDescricaoAquisicao.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoAquisicao)

            Dim colvarCodAquisicao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodAquisicao.ColumnName = "CodAquisicao"
            colvarCodAquisicao.DataType = DbType.AnsiString
            ' CodAquisicao allows only five characters. This class does not shorten longer values
            ' before saving.
            colvarCodAquisicao.MaxLength = 5
            colvarCodAquisicao.AutoIncrement = False
            colvarCodAquisicao.IsNullable = True
            colvarCodAquisicao.IsPrimaryKey = False
            colvarCodAquisicao.IsForeignKey = False
            colvarCodAquisicao.IsReadOnly = False
            schema.Columns.Add(colvarCodAquisicao)

            Dim colvarContaProveito As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaProveito.ColumnName = "ContaProveito"
            colvarContaProveito.DataType = DbType.AnsiString
            colvarContaProveito.MaxLength = 50
            colvarContaProveito.AutoIncrement = False
            colvarContaProveito.IsNullable = True
            colvarContaProveito.IsPrimaryKey = False
            colvarContaProveito.IsForeignKey = False
            colvarContaProveito.IsReadOnly = False
            schema.Columns.Add(colvarContaProveito)

            ' The audit columns, CreatedOn through DeletedBy, are declared as plain nullable
            ' columns. Nothing in this class fills them automatically; Insert and Update copy them
            ' from their arguments.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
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

            ' Added last, so ContaSNCColumn reads index 15.
            Dim colvarContaSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarContaSNC.ColumnName = "ContaSNC"
            colvarContaSNC.DataType = DbType.AnsiString
            colvarContaSNC.MaxLength = 100
            colvarContaSNC.AutoIncrement = False
            colvarContaSNC.IsNullable = True
            colvarContaSNC.IsPrimaryKey = False
            colvarContaSNC.IsForeignKey = False
            colvarContaSNC.IsReadOnly = False
            schema.Columns.Add(colvarContaSNC)

            ' The Schema property checks BaseSchema for Nothing. Once this is set, later accesses
            ' return the cached table instead of calling SetSQLProps again.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAquisicaoBensValores", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Starts a Query over this table, using the schema built lazily through Schema.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Properties"

    <XmlAttribute("PK_POCEAquisicaoBensValores")> _
    Public Property PK_POCEAquisicaoBensValores() As Integer
        Get
            ' The primary key is not nullable, so it is read directly as Integer with no fallback.
            Return GetColumnValue(Of Integer)(Columns.PK_POCEAquisicaoBensValores)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_POCEAquisicaoBensValores, value)
        End Set
    End Property

    ''' <summary>
    ''' A nullable column exposed as Integer: a database NULL reads as 0. Use
    ''' Fk_AquisicaoBensHasValue to tell NULL apart from a stored 0. The setter always stores the
    ''' given value, so assigning 0 stores 0, not NULL.
    ''' </summary>
    <XmlAttribute("Fk_AquisicaoBens")> _
    Public Property Fk_AquisicaoBens() As Integer
        Get
            Dim returnValue = GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens)
            If Not returnValue.HasValue Then
                Return 0
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_AquisicaoBens, value)
        End Set
    End Property

    ''' <summary>
    ''' Not serialized to XML. Setting False stores NULL. Setting True stores 0 only when the column
    ''' is currently NULL and leaves an existing value untouched. For example: NULL then True gives
    ''' 0; 42 then True stays 42; 42 then False gives NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_AquisicaoBensHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens) Is Nothing

            If Not value Then
                SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.Fk_AquisicaoBens, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as Fk_AquisicaoBens: NULL reads as 0, and FkInventarioHasValue distinguishes
    ''' the two.
    ''' </summary>
    <XmlAttribute("FkInventario")> _
    Public Property FkInventario() As Integer
        Get
            Dim returnValue = GetColumnValue(Of Integer?)(Columns.FkInventario)
            If Not returnValue.HasValue Then
                Return 0
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FkInventario, value)
        End Set
    End Property

    ''' <summary>
    ''' False stores NULL; True stores 0 only if the column is currently NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FkInventarioHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of Integer?)(Columns.FkInventario) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of Integer?)(Columns.FkInventario) Is Nothing

            If Not value Then
                SetColumnValue(Columns.FkInventario, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.FkInventario, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0; check NumInventarioHasValue before trusting a 0.
    ''' </summary>
    <XmlAttribute("NumInventario")> _
    Public Property NumInventario() As Integer
        Get
            Dim returnValue = GetColumnValue(Of Integer?)(Columns.NumInventario)
            If Not returnValue.HasValue Then
                Return 0
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.NumInventario, value)
        End Set
    End Property

    ''' <summary>
    ''' False stores NULL; True stores 0 only when no value exists yet.
    ''' </summary>
    <XmlIgnore()> _
    Public Property NumInventarioHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of Integer?)(Columns.NumInventario) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of Integer?)(Columns.NumInventario) Is Nothing

            If Not value Then
                SetColumnValue(Columns.NumInventario, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.NumInventario, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion. The getter passes GetColumnValue's result through
    ''' with no fallback.
    ''' </summary>
    <XmlAttribute("ClPatrimonial")> _
    Public Property ClPatrimonial() As String
        Get
            Return GetColumnValue(Of String)(Columns.ClPatrimonial)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ClPatrimonial, value)
        End Set
    End Property

    ''' <summary>
    ''' NULL reads as 0.0, which matches a real zero amount. Use ValorHasValue to tell an amount
    ''' that was never set from one that is zero.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            Dim returnValue = GetColumnValue(Of Double?)(Columns.Valor)
            If Not returnValue.HasValue Then
                Return 0.0
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a NULL Valor stores 0; False clears it to NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of Double?)(Columns.Valor) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of Double?)(Columns.Valor) Is Nothing

            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("DescricaoAquisicao")> _
    Public Property DescricaoAquisicao() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoAquisicao)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DescricaoAquisicao, value)
        End Set
    End Property

    <XmlAttribute("CodAquisicao")> _
    Public Property CodAquisicao() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodAquisicao)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CodAquisicao, value)
        End Set
    End Property

    <XmlAttribute("ContaProveito")> _
    Public Property ContaProveito() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaProveito)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ContaProveito, value)
        End Set
    End Property

    ''' <summary>
    ''' A NULL date reads as the constructed DateTime(1900, 1, 1) rather than DateTime.MinValue. A
    ''' stored date equal to that value looks the same, so test CreatedOnHasValue instead of
    ''' comparing against it.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim returnValue = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not returnValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' True on a NULL CreatedOn stores the same fallback date the getter already returns. HasValue
    ''' becomes True while the getter's result does not change.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing

            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same fallback date for NULL as CreatedOn; check ModifiedOnHasValue to tell them
            ' apart.
            Dim returnValue = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not returnValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False stores NULL; True stores the fallback date only when the column is NULL.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing

            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' NULL reads as the fallback date, so a record with no deletion date still returns a
            ' DateTime. Use DeletedOnHasValue to test whether DeletedOn is set.
            Dim returnValue = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not returnValue.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return returnValue.Value
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears DeletedOn to NULL; True on a NULL column stores the fallback date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Dim hasValue = Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing
            Return hasValue
        End Get
        Set(value As Boolean)
            Dim hasExistingValue = Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) Is Nothing

            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not hasExistingValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

    <XmlAttribute("ContaSNC")> _
    Public Property ContaSNC() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaSNC)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ContaSNC, value)
        End Set
    End Property

#End Region

#Region "Create Methods"

    ''' <summary>
    ''' Creates and saves a new row from every non-key column. The setters take non-nullable values,
    ''' so nullable columns receive the argument itself rather than NULL. For example, passing 0 for
    ''' varFkInventario stores 0, and passing the fallback date for varDeletedOn stores that date.
    ''' Callers who need NULL should build an instance and use the HasValue properties instead.
    ''' </summary>
    Public Shared Sub Insert(varFk_AquisicaoBens As Integer, varFkInventario As Integer, varNumInventario As Integer, varClPatrimonial As String, varValor As Double, varDescricaoAquisicao As String, varCodAquisicao As String, varContaProveito As String, varCreatedOn As DateTime, _
     varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varContaSNC As String)
        ' The parameterless constructor applies defaults and calls MarkNew, so the Save below adds
        ' a row rather than updating one.
        Dim item As New D_POCEAquisicaoBensValores()

        item.Fk_AquisicaoBens = varFk_AquisicaoBens

        item.FkInventario = varFkInventario

        item.NumInventario = varNumInventario

        item.ClPatrimonial = varClPatrimonial

        item.Valor = varValor

        item.DescricaoAquisicao = varDescricaoAquisicao

        item.CodAquisicao = varCodAquisicao

        item.ContaProveito = varContaProveito

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.ContaSNC = varContaSNC

        ' Save receives the web request's user name when an HttpContext exists, and the current
        ' thread principal's name otherwise, such as in services or tests.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Update Methods"

    ''' <summary>
    ''' Writes the row with the given key without loading it first. A fresh record is filled from
    ''' all sixteen arguments and flagged as not new. Columns the caller does not mean to change
    ''' must still be passed their current values, or they are replaced.
    ''' </summary>
    Public Shared Sub Update(varPK_POCEAquisicaoBensValores As Integer, varFk_AquisicaoBens As Integer, varFkInventario As Integer, varNumInventario As Integer, varClPatrimonial As String, varValor As Double, varDescricaoAquisicao As String, varCodAquisicao As String, varContaProveito As String, varCreatedOn As DateTime, _
     varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String, varContaSNC As String)
        ' This constructor still runs SetDefaults and MarkNew, but every column is then assigned
        ' explicitly, and IsNew is reset further down.
        Dim item As New D_POCEAquisicaoBensValores()

        ' The key chooses which existing row the save writes to.
        item.PK_POCEAquisicaoBensValores = varPK_POCEAquisicaoBensValores

        item.Fk_AquisicaoBens = varFk_AquisicaoBens

        item.FkInventario = varFkInventario

        item.NumInventario = varNumInventario

        item.ClPatrimonial = varClPatrimonial

        item.Valor = varValor

        item.DescricaoAquisicao = varDescricaoAquisicao

        item.CodAquisicao = varCodAquisicao

        item.ContaProveito = varContaProveito

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        item.ContaSNC = varContaSNC

        ' Must come after construction, because the constructor marked the record as new. Without
        ' this line, Save would treat it as a new row instead of updating the row with this key.
        item.IsNew = False

        ' Same choice of user name as in Insert: the web request's user if there is one, otherwise
        ' the thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_POCEAquisicaoBensValoresColumn() As TableSchema.TableColumn
        Get
            ' Index 0 matches the order in which GetTableSchema adds columns. Every accessor below
            ' relies on that order.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_AquisicaoBensColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FkInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ClPatrimonialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is Valor, the sixth column added.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoAquisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CodAquisicaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ContaProveitoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indices 9 to 14 are the audit columns, in the order GetTableSchema adds them.
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property

    Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
        Get
            ' Index 15 is the last column added, so any new column appended in GetTableSchema
            ' would take index 16.
            Return Schema.Columns(15)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Column-name strings that the properties pass to GetColumnValue and SetColumnValue. Each one
    ''' equals the ColumnName set for that column in GetTableSchema, and renaming one side without
    ''' the other breaks that property's mapping.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_POCEAquisicaoBensValores As String = "PK_POCEAquisicaoBensValores"
        Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
        Public Shared FkInventario As String = "FkInventario"
        Public Shared NumInventario As String = "NumInventario"
        Public Shared ClPatrimonial As String = "ClPatrimonial"
        Public Shared Valor As String = "Valor"
        Public Shared DescricaoAquisicao As String = "DescricaoAquisicao"
        Public Shared CodAquisicao As String = "CodAquisicao"
        Public Shared ContaProveito As String = "ContaProveito"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared ContaSNC As String = "ContaSNC"
    End Structure

#End Region
End Class
End Namespace
