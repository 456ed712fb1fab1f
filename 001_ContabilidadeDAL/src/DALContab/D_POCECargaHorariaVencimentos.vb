' Maps rows of the dbo table D_POCECargaHorariaVencimentos, reached through the
' SubSonicProviderContabilidade provider, onto a SubSonic ActiveRecord entity. Every constructor
' first calls SetSQLProps, which builds the table schema once and registers it with the provider.
' The typed properties, the positional column accessors and CreateQuery therefore all read the
' same shared BaseSchema. Each property reads and writes through GetColumnValue and
' SetColumnValue, using the names in the Columns structure. Nullable numeric and date columns
' appear as plain values with a HasValue flag beside them. The shared Insert and Update methods
' fill a fresh instance from flat arguments and save it under the current web or thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Serializable, with XmlAttribute and XmlIgnore on the properties, so an instance can be persisted
''' or sent as XML. The HasValue flags are left out of the XML because they are derived from the
''' same columns as their value properties.
''' </summary>
<Serializable> _
Public Class D_POCECargaHorariaVencimentos
    Inherits ActiveRecord(Of D_POCECargaHorariaVencimentos)
#Region "Constructors"
    ''' <summary>
    ''' Creates a new, unsaved record. The schema is ensured first so that SetDefaults and MarkNew
    ''' have column definitions to work with. The record is then marked new, so a later Save inserts
    ''' it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub
    ''' <summary>
    ''' Creates a new record but skips InitSetDefaults. ForceDefaults runs only when
    ''' useDatabaseDefaults is True, so passing False runs MarkNew without either defaults routine.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Thin wrapper so that the three constructors that apply defaults share one call into the base
    ''' SetDefaults.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by its primary key value. Unlike the new-record constructors it does
    ''' not call MarkNew, so LoadByKey alone decides whether the record counts as new or loaded.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching one column against a value. columnName should be one of the names in
    ''' the Columns structure so that it matches the registered schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor and the Schema property go through here, and GetTableSchema does its work
    ''' only on the first call, so calling this repeatedly is cheap and builds nothing twice.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lazy accessor for the shared schema. If BaseSchema has not been set yet it is built on
    ''' demand, so CreateQuery and the typed column properties work even before any instance has
    ''' been constructed.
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
    ''' Builds the column definitions once per type, guarded by IsSchemaInitialized. It then
    ''' publishes them as BaseSchema and registers them with the provider under the table name.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("D_POCECargaHorariaVencimentos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            ' The owner schema is fixed to dbo for this table.
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKPOCECargaHorariaVencimentos As New TableSchema.TableColumn(schema)
            colvarPKPOCECargaHorariaVencimentos.ColumnName = "PK_POCECargaHorariaVencimentos"
            colvarPKPOCECargaHorariaVencimentos.DataType = DbType.Int32
            colvarPKPOCECargaHorariaVencimentos.MaxLength = 0
            ' AutoIncrement together with IsPrimaryKey means the database generates this value.
            ' That is why Insert never assigns it, while Update must.
            colvarPKPOCECargaHorariaVencimentos.AutoIncrement = True
            colvarPKPOCECargaHorariaVencimentos.IsNullable = False
            colvarPKPOCECargaHorariaVencimentos.IsPrimaryKey = True
            colvarPKPOCECargaHorariaVencimentos.IsForeignKey = False
            colvarPKPOCECargaHorariaVencimentos.IsReadOnly = False
            schema.Columns.Add(colvarPKPOCECargaHorariaVencimentos)

            ' Despite the FK prefix, IsForeignKey is False here and on every other column, so the
            ' schema holds no relationships. This column is a plain nullable integer.
            Dim colvarFKCargaHorariaPessoalValores As New TableSchema.TableColumn(schema)
            colvarFKCargaHorariaPessoalValores.ColumnName = "FK_CargaHorariaPessoalValores"
            colvarFKCargaHorariaPessoalValores.DataType = DbType.Int32
            colvarFKCargaHorariaPessoalValores.MaxLength = 0
            colvarFKCargaHorariaPessoalValores.AutoIncrement = False
            colvarFKCargaHorariaPessoalValores.IsNullable = True
            colvarFKCargaHorariaPessoalValores.IsPrimaryKey = False
            colvarFKCargaHorariaPessoalValores.IsForeignKey = False
            colvarFKCargaHorariaPessoalValores.IsReadOnly = False
            schema.Columns.Add(colvarFKCargaHorariaPessoalValores)

            Dim colvarFkLancPOCOrig As New TableSchema.TableColumn(schema)
            colvarFkLancPOCOrig.ColumnName = "FkLancPOCOrig"
            colvarFkLancPOCOrig.DataType = DbType.Int32
            colvarFkLancPOCOrig.MaxLength = 0
            colvarFkLancPOCOrig.AutoIncrement = False
            colvarFkLancPOCOrig.IsNullable = True
            colvarFkLancPOCOrig.IsPrimaryKey = False
            colvarFkLancPOCOrig.IsForeignKey = False
            colvarFkLancPOCOrig.IsReadOnly = False
            schema.Columns.Add(colvarFkLancPOCOrig)

            ' String columns use DbType.AnsiString with a MaxLength: 150 here and for
            ' ContaPOCOrig, 255 for DescricaoRubrica, and 250 for the three By columns. Non-string
            ' columns carry MaxLength 0.
            Dim colvarRubricaOrig As New TableSchema.TableColumn(schema)
            colvarRubricaOrig.ColumnName = "RubricaOrig"
            colvarRubricaOrig.DataType = DbType.AnsiString
            colvarRubricaOrig.MaxLength = 150
            colvarRubricaOrig.AutoIncrement = False
            colvarRubricaOrig.IsNullable = True
            colvarRubricaOrig.IsPrimaryKey = False
            colvarRubricaOrig.IsForeignKey = False
            colvarRubricaOrig.IsReadOnly = False
            schema.Columns.Add(colvarRubricaOrig)

            Dim colvarContaPOCOrig As New TableSchema.TableColumn(schema)
            colvarContaPOCOrig.ColumnName = "ContaPOCOrig"
            colvarContaPOCOrig.DataType = DbType.AnsiString
            colvarContaPOCOrig.MaxLength = 150
            colvarContaPOCOrig.AutoIncrement = False
            colvarContaPOCOrig.IsNullable = True
            colvarContaPOCOrig.IsPrimaryKey = False
            colvarContaPOCOrig.IsForeignKey = False
            colvarContaPOCOrig.IsReadOnly = False
            schema.Columns.Add(colvarContaPOCOrig)

            ' ValorAcerto, CustoTipologia and ValorInicial are DbType.Double, so their properties
            ' expose binary floating-point Double values rather than Decimal.
            Dim colvarValorAcerto As New TableSchema.TableColumn(schema)
            colvarValorAcerto.ColumnName = "ValorAcerto"
            colvarValorAcerto.DataType = DbType.Double
            colvarValorAcerto.MaxLength = 0
            colvarValorAcerto.AutoIncrement = False
            colvarValorAcerto.IsNullable = True
            colvarValorAcerto.IsPrimaryKey = False
            colvarValorAcerto.IsForeignKey = False
            colvarValorAcerto.IsReadOnly = False
            schema.Columns.Add(colvarValorAcerto)

            Dim colvarCustoTipologia As New TableSchema.TableColumn(schema)
            colvarCustoTipologia.ColumnName = "CustoTipologia"
            colvarCustoTipologia.DataType = DbType.Double
            colvarCustoTipologia.MaxLength = 0
            colvarCustoTipologia.AutoIncrement = False
            colvarCustoTipologia.IsNullable = True
            colvarCustoTipologia.IsPrimaryKey = False
            colvarCustoTipologia.IsForeignKey = False
            colvarCustoTipologia.IsReadOnly = False
            schema.Columns.Add(colvarCustoTipologia)

            Dim colvarFkFolhasVenc As New TableSchema.TableColumn(schema)
            colvarFkFolhasVenc.ColumnName = "FkFolhasVenc"
            colvarFkFolhasVenc.DataType = DbType.Int32
            colvarFkFolhasVenc.MaxLength = 0
            colvarFkFolhasVenc.AutoIncrement = False
            colvarFkFolhasVenc.IsNullable = True
            colvarFkFolhasVenc.IsPrimaryKey = False
            colvarFkFolhasVenc.IsForeignKey = False
            colvarFkFolhasVenc.IsReadOnly = False
            schema.Columns.Add(colvarFkFolhasVenc)

            Dim colvarDescricaoRubrica As New TableSchema.TableColumn(schema)
            colvarDescricaoRubrica.ColumnName = "DescricaoRubrica"
            colvarDescricaoRubrica.DataType = DbType.AnsiString
            colvarDescricaoRubrica.MaxLength = 255
            colvarDescricaoRubrica.AutoIncrement = False
            colvarDescricaoRubrica.IsNullable = True
            colvarDescricaoRubrica.IsPrimaryKey = False
            colvarDescricaoRubrica.IsForeignKey = False
            colvarDescricaoRubrica.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoRubrica)

            ' DataLancOrig and the CreatedOn, ModifiedOn and DeletedOn columns are
            ' DbType.DateTime. Their properties return DateTime and fall back to 1900-01-01 when
            ' the column is null.
            Dim colvarDataLancOrig As New TableSchema.TableColumn(schema)
            colvarDataLancOrig.ColumnName = "DataLancOrig"
            colvarDataLancOrig.DataType = DbType.DateTime
            colvarDataLancOrig.MaxLength = 0
            colvarDataLancOrig.AutoIncrement = False
            colvarDataLancOrig.IsNullable = True
            colvarDataLancOrig.IsPrimaryKey = False
            colvarDataLancOrig.IsForeignKey = False
            colvarDataLancOrig.IsReadOnly = False
            schema.Columns.Add(colvarDataLancOrig)

            Dim colvarValorInicial As New TableSchema.TableColumn(schema)
            colvarValorInicial.ColumnName = "ValorInicial"
            colvarValorInicial.DataType = DbType.Double
            colvarValorInicial.MaxLength = 0
            colvarValorInicial.AutoIncrement = False
            colvarValorInicial.IsNullable = True
            colvarValorInicial.IsPrimaryKey = False
            colvarValorInicial.IsForeignKey = False
            colvarValorInicial.IsReadOnly = False
            schema.Columns.Add(colvarValorInicial)

            ' The audit columns are declared like the data columns: nullable, not read-only, and
            ' named exactly as the Columns structure repeats them.
            Dim colvarCreatedOn As New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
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

            ' The Schema property checks BaseSchema, so publishing it here makes this instance the
            ' one that property returns. Registering it with the provider lets queries that name
            ' the table find these column definitions.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECargaHorariaVencimentos", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a SubSonic Query bound to this table. Going through Schema makes sure the schema
    ''' exists even when no instance has been constructed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' The key is read directly as Integer, without GetValueOrDefault, to match its non-nullable
    ''' column. Update sets it so that the save targets the existing row.
    ''' </summary>
    <XmlAttribute("PK_POCECargaHorariaVencimentos")> _
    Public Property PK_POCECargaHorariaVencimentos As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_POCECargaHorariaVencimentos)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_POCECargaHorariaVencimentos, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable integer column exposed as a plain Integer, so a database null reads as 0. Callers
    ''' who need to tell null from a stored 0 must check FK_CargaHorariaPessoalValoresHasValue.
    ''' </summary>
    <XmlAttribute("FK_CargaHorariaPessoalValores")> _
    Public Property FK_CargaHorariaPessoalValores() As Integer
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores).GetValueOrDefault()
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_CargaHorariaPessoalValores, value)
        End Set
    End Property
    ''' <summary>
    ''' Reading this reports whether the stored value is null. Setting False writes null. Setting
    ''' True writes 0 only when the column is currently null, so a stored 42 stays 42.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [FK_CargaHorariaPessoalValoresHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Integer? = Nothing
                SetColumnValue(Columns.FK_CargaHorariaPessoalValores, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Integer?)(Columns.FK_CargaHorariaPessoalValores) IsNot Nothing Then
                SetColumnValue(Columns.FK_CargaHorariaPessoalValores, CInt(0))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the property above: null reads as 0 and the setter always stores the given
    ''' integer. Only FkLancPOCOrigHasValue = False can put a null back.
    ''' </summary>
    <XmlAttribute("FkLancPOCOrig")> _
    Public Property FkLancPOCOrig() As Integer
        Get
            Return GetColumnValue(Of Integer?)(Columns.FkLancPOCOrig).GetValueOrDefault()
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FkLancPOCOrig, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a null FkLancPOCOrig stores 0. The getter keeps returning 0, but the column
    ''' is no longer null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [FkLancPOCOrigHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FkLancPOCOrig) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Integer? = Nothing
                SetColumnValue(Columns.FkLancPOCOrig, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Integer?)(Columns.FkLancPOCOrig) IsNot Nothing Then
                SetColumnValue(Columns.FkLancPOCOrig, CInt(0))
            End If
        End Set
    End Property

    ''' <summary>
    ''' String columns have no HasValue companion, because a String can already carry Nothing and
    ''' the setter passes it straight through.
    ''' </summary>
    <XmlAttribute("RubricaOrig")> _
    Public Property RubricaOrig() As String
        Get
            Return GetColumnValue(Of String)(Columns.RubricaOrig)
        End Get
        Set(value As String)
            SetColumnValue(Columns.RubricaOrig, value)
        End Set
    End Property

    <XmlAttribute("ContaPOCOrig")> _
    Public Property ContaPOCOrig() As String
        Get
            Return GetColumnValue(Of String)(Columns.ContaPOCOrig)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ContaPOCOrig, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0.0, so a stored zero and a null ValorAcerto look the same through this
    ''' getter. Only ValorAcertoHasValue separates the two states.
    ''' </summary>
    <XmlAttribute("ValorAcerto")> _
    Public Property ValorAcerto() As Double
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorAcerto).GetValueOrDefault()
        End Get
        Set(value As Double)
            SetColumnValue(Columns.ValorAcerto, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a null ValorAcerto stores 0. The visible value stays 0 while the column
    ''' stops being null, which changes what a later Save writes.
    ''' </summary>
    <XmlIgnore()> _
    Public Property [ValorAcertoHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorAcerto) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Double? = Nothing
                SetColumnValue(Columns.ValorAcerto, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Double?)(Columns.ValorAcerto) IsNot Nothing Then
                SetColumnValue(Columns.ValorAcerto, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' CustoTipologia follows the same Double pattern, with 0 as its null fallback.
    ''' </summary>
    <XmlAttribute("CustoTipologia")> _
    Public Property CustoTipologia() As Double
        Get
            Return GetColumnValue(Of Double?)(Columns.CustoTipologia).GetValueOrDefault()
        End Get
        Set(value As Double)
            SetColumnValue(Columns.CustoTipologia, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [CustoTipologiaHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Double?)(Columns.CustoTipologia) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Double? = Nothing
                SetColumnValue(Columns.CustoTipologia, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Double?)(Columns.CustoTipologia) IsNot Nothing Then
                SetColumnValue(Columns.CustoTipologia, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' FkFolhasVenc follows the nullable integer pattern: null reads as 0 and FkFolhasVencHasValue
    ''' distinguishes the two.
    ''' </summary>
    <XmlAttribute("FkFolhasVenc")> _
    Public Property FkFolhasVenc() As Integer
        Get
            Return GetColumnValue(Of Integer?)(Columns.FkFolhasVenc).GetValueOrDefault()
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FkFolhasVenc, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [FkFolhasVencHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.FkFolhasVenc) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Integer? = Nothing
                SetColumnValue(Columns.FkFolhasVenc, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Integer?)(Columns.FkFolhasVenc) IsNot Nothing Then
                SetColumnValue(Columns.FkFolhasVenc, CInt(0))
            End If
        End Set
    End Property

    <XmlAttribute("DescricaoRubrica")> _
    Public Property DescricaoRubrica() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoRubrica)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DescricaoRubrica, value)
        End Set
    End Property

    ''' <summary>
    ''' A null date reads as 1 January 1900, so this getter alone cannot tell null apart from a
    ''' stored 1900-01-01. Use DataLancOrigHasValue for that.
    ''' </summary>
    <XmlAttribute("DataLancOrig")> _
    Public Property DataLancOrig() As DateTime
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DataLancOrig).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataLancOrig, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [DataLancOrigHasValue]() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DataLancOrig) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As DateTime? = Nothing
                SetColumnValue(Columns.DataLancOrig, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of DateTime?)(Columns.DataLancOrig) IsNot Nothing Then
                ' Fills a null date with the same 1900-01-01 that the getter already returns as
                ' its fallback. The visible value does not change when the flag is turned on; only
                ' the stored null becomes a real date.
                SetColumnValue(Columns.DataLancOrig, CDate(New DateTime(1900, 1, 1)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' ValorInicial follows the Double pattern, with 0 as its null fallback.
    ''' </summary>
    <XmlAttribute("ValorInicial")> _
    Public Property ValorInicial() As Double
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorInicial).GetValueOrDefault()
        End Get
        Set(value As Double)
            SetColumnValue(Columns.ValorInicial, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [ValorInicialHasValue]() As Boolean
        Get
            Return GetColumnValue(Of Double?)(Columns.ValorInicial) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As Double? = Nothing
                SetColumnValue(Columns.ValorInicial, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of Double?)(Columns.ValorInicial) IsNot Nothing Then
                SetColumnValue(Columns.ValorInicial, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' CreatedOn follows the date pattern: null reads as 1900-01-01, and CreatedOnHasValue shows
    ''' whether a date is really stored.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As DateTime? = Nothing
                SetColumnValue(Columns.CreatedOn, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing Then
                ' As with DataLancOrig, a null CreatedOn is filled with the getter's own fallback
                ' date, so the reported value is unchanged.
                SetColumnValue(Columns.CreatedOn, CDate(New DateTime(1900, 1, 1)))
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

    ''' <summary>
    ''' ModifiedOn follows the date pattern, with 1900-01-01 returned for null.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As DateTime? = Nothing
                SetColumnValue(Columns.ModifiedOn, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing Then
                SetColumnValue(Columns.ModifiedOn, CDate(New DateTime(1900, 1, 1)))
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

    ''' <summary>
    ''' DeletedOn never returns null through this getter, so testing it against 1900-01-01 and
    ''' checking DeletedOnHasValue are the only ways to see whether a date is stored.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property [DeletedOnHasValue]() As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn) IsNot Nothing
        End Get
        Set(value As Boolean)
            If Not value Then
                Dim valueToSetNull As DateTime? = Nothing
                SetColumnValue(Columns.DeletedOn, valueToSetNull)
            ElseIf value And Not GetColumnValue(Of DateTime?)(Columns.DeletedOn) IsNot Nothing Then
                SetColumnValue(Columns.DeletedOn, CDate(New DateTime(1900, 1, 1)))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain string column that, like the other By columns, accepts and returns Nothing directly.
    ''' </summary>
    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region "Inserts and Updates"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_CargaHorariaPessoalValores As Integer, ByVal varFkLancPOCOrig As Integer, ByVal varRubricaOrig As String, ByVal varContaPOCOrig As String, ByVal varValorAcerto As Double, ByVal varCustoTipologia As Double, ByVal varFkFolhasVenc As Integer, ByVal varDescricaoRubrica As String, ByVal varDataLancOrig As DateTime, ByVal varValorInicial As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Built through the parameterless constructor, so the record is marked new and Save
        ' performs an insert. The primary key is left for the database to generate.
        Dim item As New D_POCECargaHorariaVencimentos()

        ' Every argument is non-nullable, so each nullable numeric and date column receives a real
        ' value. For example, passing 0 for an integer column stores 0, not null.
        item.FK_CargaHorariaPessoalValores = varFK_CargaHorariaPessoalValores

        item.FkLancPOCOrig = varFkLancPOCOrig

        item.RubricaOrig = varRubricaOrig

        item.ContaPOCOrig = varContaPOCOrig

        item.ValorAcerto = varValorAcerto

        item.CustoTipologia = varCustoTipologia

        item.FkFolhasVenc = varFkFolhasVenc

        item.DescricaoRubrica = varDescricaoRubrica

        item.DataLancOrig = varDataLancOrig

        item.ValorInicial = varValorInicial

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Save takes a user name. The web request's user is used when an HttpContext exists;
        ' otherwise the current thread principal is used, so the method works both inside and
        ' outside a web request.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_POCECargaHorariaVencimentos As Integer, ByVal varFK_CargaHorariaPessoalValores As Integer, ByVal varFkLancPOCOrig As Integer, ByVal varRubricaOrig As String, ByVal varContaPOCOrig As String, ByVal varValorAcerto As Double, ByVal varCustoTipologia As Double, ByVal varFkFolhasVenc As Integer, ByVal varDescricaoRubrica As String, ByVal varDataLancOrig As DateTime, ByVal varValorInicial As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Update does not load the existing row. It builds a fresh instance and overwrites all
        ' seventeen columns from the arguments, so a column the caller wants to keep must still be
        ' passed with its current value.
        Dim item As New D_POCECargaHorariaVencimentos()

        ' The key assigned here is what the update targets. It must be an existing
        ' PK_POCECargaHorariaVencimentos value for the save to reach a row.
        item.PK_POCECargaHorariaVencimentos = varPK_POCECargaHorariaVencimentos

        item.FK_CargaHorariaPessoalValores = varFK_CargaHorariaPessoalValores

        item.FkLancPOCOrig = varFkLancPOCOrig

        item.RubricaOrig = varRubricaOrig

        item.ContaPOCOrig = varContaPOCOrig

        item.ValorAcerto = varValorAcerto

        item.CustoTipologia = varCustoTipologia

        item.FkFolhasVenc = varFkFolhasVenc

        item.DescricaoRubrica = varDescricaoRubrica

        item.DataLancOrig = varDataLancOrig

        item.ValorInicial = varValorInicial

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The constructor called MarkNew, so clearing IsNew here is what makes Save issue an
        ' update keyed on the primary key instead of treating the record as new.
        item.IsNew = False

        ' Same choice of user name as in Insert: the web user when a request context exists,
        ' otherwise the thread principal.
        If Web.HttpContext.Current IsNot Nothing Then
            item.Save(Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed accessor returns the schema column at a fixed index, matching the order of the
    ''' Add calls in GetTableSchema, from 0 for the key to 16 for DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property PK_POCECargaHorariaVencimentosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property FK_CargaHorariaPessoalValoresColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property FkLancPOCOrigColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property RubricaOrigColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property ContaPOCOrigColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property ValorAcertoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    Public Shared ReadOnly Property CustoTipologiaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    Public Shared ReadOnly Property FkFolhasVencColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property DescricaoRubricaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    Public Shared ReadOnly Property DataLancOrigColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    Public Shared ReadOnly Property ValorInicialColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(13)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(14)
        End Get
    End Property
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(15)
        End Get
    End Property
    ''' <summary>
    ''' DeletedBy is the last column added, so it sits at index 16. A column added to GetTableSchema
    ''' needs a new accessor with the next index.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(16)
        End Get
    End Property
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings used by every property getter and setter. Each name
    ''' must equal the ColumnName given in GetTableSchema, or the lookups will not match the schema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member. All the name fields
        ''' are Shared, so this field exists only to satisfy that rule.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' Properties read these names on every access, so these strings are what tie each property
        ''' to its database column.
        ''' </summary>
        Public Shared PK_POCECargaHorariaVencimentos As String = "PK_POCECargaHorariaVencimentos"
        Public Shared FK_CargaHorariaPessoalValores As String = "FK_CargaHorariaPessoalValores"
        Public Shared FkLancPOCOrig As String = "FkLancPOCOrig"
        Public Shared RubricaOrig As String = "RubricaOrig"
        Public Shared ContaPOCOrig As String = "ContaPOCOrig"
        Public Shared ValorAcerto As String = "ValorAcerto"
        Public Shared CustoTipologia As String = "CustoTipologia"
        Public Shared FkFolhasVenc As String = "FkFolhasVenc"
        Public Shared DescricaoRubrica As String = "DescricaoRubrica"
        Public Shared DataLancOrig As String = "DataLancOrig"
        Public Shared ValorInicial As String = "ValorInicial"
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
