' Maps one table row to an object: a shared column schema, built on first use, lists the table's
' ten columns with their types and lengths, and each typed property reads or writes a named column
' value through the base record's column store. Constructors first make sure the schema exists,
' then either set defaults for a new row or load an existing row by key or by a column match.
' Nullable integer and date columns appear as plain values with a paired HasValue flag, so null
' reads as 0 or 1900-01-01. Shared Insert and Update helpers fill every column and save under the
' current web or thread user's name.
Option Strict Off
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCECustAuxTipoEnsino table.
''' </summary>
<Serializable()> _
Public Class D_POCECustAuxTipoEnsino
    Inherits ActiveRecord(Of D_POCECustAuxTipoEnsino)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds a new, unsaved record: defaults come from the schema's column settings, and MarkNew
    ''' makes the next Save an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is not called here; database defaults are
    ''' forced only when useDatabaseDefaults is True, otherwise columns start unset. The record is
    ''' still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Gives the constructors one shared default-setting step.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads the row whose primary key equals keyID; defaults are applied before the load, and
    ''' unlike the new-record constructors MarkNew is not called.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching columnName, one of the Columns names, against columnValue instead of by
    ''' key.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first so the shared schema exists before any column value is
    ''' read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access, so shared helpers such as CreateQuery and the typed
    ''' column properties work even before any instance is constructed.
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
    ''' The IsSchemaInitialized check keeps later calls from rebuilding the schema. The order of the
    ''' Columns.Add calls fixes each column's index, which the typed column properties rely on:
    ''' PK_PoceCustAuxTipoEnsino at 0 through ModifiedBy at 9.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCECustAuxTipoEnsino", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPkPoceCustAuxTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPkPoceCustAuxTipoEnsino.ColumnName = "PK_PoceCustAuxTipoEnsino"
            colvarPkPoceCustAuxTipoEnsino.DataType = DbType.Int32
            colvarPkPoceCustAuxTipoEnsino.MaxLength = 0
            ' Auto-incremented primary key: the database supplies this value on insert, which is
            ' why Insert never sets it.
            colvarPkPoceCustAuxTipoEnsino.AutoIncrement = True
            colvarPkPoceCustAuxTipoEnsino.IsNullable = False
            colvarPkPoceCustAuxTipoEnsino.IsPrimaryKey = True
            colvarPkPoceCustAuxTipoEnsino.IsForeignKey = False
            colvarPkPoceCustAuxTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarPkPoceCustAuxTipoEnsino)

            Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoLetivo.ColumnName = "AnoLetivo"
            colvarAnoLetivo.DataType = DbType.Int32
            colvarAnoLetivo.MaxLength = 0
            colvarAnoLetivo.AutoIncrement = False
            ' Nullable integer; the AnoLetivo property reads null as 0 and AnoLetivoHasValue
            ' reports the null.
            colvarAnoLetivo.IsNullable = True
            colvarAnoLetivo.IsPrimaryKey = False
            colvarAnoLetivo.IsForeignKey = False
            colvarAnoLetivo.IsReadOnly = False
            schema.Columns.Add(colvarAnoLetivo)

            Dim colvarCodigoPOCESeguncoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPOCESeguncoNivel.ColumnName = "CodigoPOCESeguncoNivel"
            colvarCodigoPOCESeguncoNivel.DataType = DbType.AnsiString
            ' String columns carry a MaxLength (50 here, 100 for the description and user
            ' columns); integer and date columns use 0.
            colvarCodigoPOCESeguncoNivel.MaxLength = 50
            colvarCodigoPOCESeguncoNivel.AutoIncrement = False
            colvarCodigoPOCESeguncoNivel.IsNullable = True
            colvarCodigoPOCESeguncoNivel.IsPrimaryKey = False
            colvarCodigoPOCESeguncoNivel.IsForeignKey = False
            colvarCodigoPOCESeguncoNivel.IsReadOnly = False
            schema.Columns.Add(colvarCodigoPOCESeguncoNivel)

            Dim colvarNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNivelEnsino.ColumnName = "NivelEnsino"
            colvarNivelEnsino.DataType = DbType.Int32
            colvarNivelEnsino.MaxLength = 0
            colvarNivelEnsino.AutoIncrement = False
            colvarNivelEnsino.IsNullable = True
            colvarNivelEnsino.IsPrimaryKey = False
            colvarNivelEnsino.IsForeignKey = False
            colvarNivelEnsino.IsReadOnly = False
            schema.Columns.Add(colvarNivelEnsino)

            Dim colvarCodigoPOCTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPOCTipoEnsino.ColumnName = "CodigoPOCTipoEnsino"
            colvarCodigoPOCTipoEnsino.DataType = DbType.AnsiString
            colvarCodigoPOCTipoEnsino.MaxLength = 50
            colvarCodigoPOCTipoEnsino.AutoIncrement = False
            colvarCodigoPOCTipoEnsino.IsNullable = True
            colvarCodigoPOCTipoEnsino.IsPrimaryKey = False
            colvarCodigoPOCTipoEnsino.IsForeignKey = False
            colvarCodigoPOCTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarCodigoPOCTipoEnsino)

            Dim colvarDescricaoTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricaoTipoEnsino.ColumnName = "DescricaoTipoEnsino"
            colvarDescricaoTipoEnsino.DataType = DbType.AnsiString
            colvarDescricaoTipoEnsino.MaxLength = 100
            colvarDescricaoTipoEnsino.AutoIncrement = False
            colvarDescricaoTipoEnsino.IsNullable = True
            colvarDescricaoTipoEnsino.IsPrimaryKey = False
            colvarDescricaoTipoEnsino.IsForeignKey = False
            colvarDescricaoTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarDescricaoTipoEnsino)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            ' Nullable date; the CreatedOn and ModifiedOn properties read null as 1900-01-01.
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

            ' Stored in BaseSchema, which Schema returns to every caller, and then registered with
            ' the provider under the table name.
            BaseSchema = schema
            'add this schema to the provider
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustAuxTipoEnsino", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema so a query can be built before the schema has
    ''' been set up.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Each XmlAttribute property is serialized as an attribute named after its column; the
    ''' HasValue flags are marked XmlIgnore so they stay out of the XML.
    ''' </summary>
    <XmlAttribute("PK_PoceCustAuxTipoEnsino")> _
    Public Property PK_PoceCustAuxTipoEnsino() As Integer
        Get
            ' Read directly as Integer because the key column is not nullable.
            Return GetColumnValue(Of Integer)(Columns.PK_PoceCustAuxTipoEnsino)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceCustAuxTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            ' Starts at 0 so a null column reads as 0; use AnoLetivoHasValue to tell null from a
            ' stored 0.
            Dim resultValue As Integer
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
            If Not temp Is Nothing Then
                resultValue = temp.Value
            End If
            Return resultValue
        End Get
        Set(ByVal value As Integer)
            ' Always stores a non-null value; to clear the column, set AnoLetivoHasValue to False.
            SetColumnValue(Columns.AnoLetivo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property AnoLetivoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo) Is Nothing Then
                Return False
            End If

            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Setting False clears the column to null; setting True fills in 0 only when the
            ' column is null and leaves an existing value alone. Example: null then True gives 0;
            ' 2015 then True keeps 2015; 2015 then False gives null.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoLetivo)
            If Not value Then
                SetColumnValue(Columns.AnoLetivo, Nothing)
            ElseIf value And temp Is Nothing Then
                SetColumnValue(Columns.AnoLetivo, 0)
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

    <XmlAttribute("NivelEnsino")> _
    Public Property NivelEnsino() As Integer
        Get
            ' Same null-to-0 mapping as AnoLetivo; NivelEnsinoHasValue tells null from a stored 0.
            Dim resultValue As Integer
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NivelEnsino)
            If Not temp Is Nothing Then
                resultValue = temp.Value
            End If
            Return resultValue
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.NivelEnsino, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property NivelEnsinoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.NivelEnsino) Is Nothing Then
                Return False
            End If

            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors AnoLetivoHasValue: False sets null, and True fills in 0 only when the column
            ' is null.
            Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NivelEnsino)
            If Not value Then
                SetColumnValue(Columns.NivelEnsino, Nothing)
            ElseIf value And temp Is Nothing Then
                SetColumnValue(Columns.NivelEnsino, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoPOCTipoEnsino")> _
    Public Property CodigoPOCTipoEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCTipoEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("DescricaoTipoEnsino")> _
    Public Property DescricaoTipoEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.DescricaoTipoEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DescricaoTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' Null reads as 1900-01-01 rather than DateTime.MinValue, so a caller cannot tell null
            ' from a stored 1900-01-01 without CreatedOnHasValue.
            Dim resultValue As DateTime
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not temp Is Nothing Then
                resultValue = temp.Value
            Else
                resultValue = New DateTime(1900, 1, 1)
            End If
            Return resultValue
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            End If

            Return True
        End Get
        Set(ByVal value As Boolean)
            ' True on a null column stores 1900-01-01, the same value the getter reports for null,
            ' so CreatedOn reads the same before and after while CreatedOnHasValue turns True.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And temp Is Nothing Then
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
            Dim resultValue As DateTime
            ' Same null-to-1900-01-01 mapping as CreatedOn.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not temp Is Nothing Then
                resultValue = temp.Value
            Else
                resultValue = New DateTime(1900, 1, 1)
            End If
            Return resultValue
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
            End If

            Return True
        End Get
        Set(ByVal value As Boolean)
            ' Mirrors CreatedOnHasValue for ModifiedOn.
            Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And temp Is Nothing Then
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


#Region "Shared Methods"

    ''' <summary>
    ''' Creates and saves a new row in one call, leaving the key to the database. The integer and
    ''' date parameters are not nullable, so AnoLetivo, NivelEnsino, CreatedOn and ModifiedOn are
    ''' always written as values, never as null.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAnoLetivo As Integer, ByVal varCodigoPOCESeguncoNivel As String, ByVal varNivelEnsino As Integer, ByVal varCodigoPOCTipoEnsino As String, ByVal varDescricaoTipoEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustAuxTipoEnsino()

        item.AnoLetivo = varAnoLetivo

        item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel

        item.NivelEnsino = varNivelEnsino

        item.CodigoPOCTipoEnsino = varCodigoPOCTipoEnsino

        item.DescricaoTipoEnsino = varDescricaoTipoEnsino

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside a web request the save is attributed to the request user's name; outside one, to
        ' the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with key varPK_PoceCustAuxTipoEnsino without loading it
    ''' first. Any column passed as Nothing or a default value replaces what is stored, including
    ''' the Created audit columns.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceCustAuxTipoEnsino As Integer, ByVal varAnoLetivo As Integer, ByVal varCodigoPOCESeguncoNivel As String, ByVal varNivelEnsino As Integer, ByVal varCodigoPOCTipoEnsino As String, ByVal varDescricaoTipoEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustAuxTipoEnsino()

        item.PK_PoceCustAuxTipoEnsino = varPK_PoceCustAuxTipoEnsino

        item.AnoLetivo = varAnoLetivo

        item.CodigoPOCESeguncoNivel = varCodigoPOCESeguncoNivel

        item.NivelEnsino = varNivelEnsino

        item.CodigoPOCTipoEnsino = varCodigoPOCTipoEnsino

        item.DescricaoTipoEnsino = varDescricaoTipoEnsino

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Needed because the parameterless constructor marked the record new; without this line
        ' Save would attempt an insert instead of an update.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' These typed column accessors index Schema.Columns by position, so each returns the right
    ''' column only while this order matches the Add order in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_PoceCustAuxTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCESeguncoNivelColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NivelEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoTipoEnsinoColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Column names as shared strings, used by the properties with GetColumnValue and
    ''' SetColumnValue, and usable as columnName in the loading constructor.
    ''' </summary>
    Public Structure Columns

        Public Shared PK_PoceCustAuxTipoEnsino As String = "PK_PoceCustAuxTipoEnsino"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared CodigoPOCESeguncoNivel As String = "CodigoPOCESeguncoNivel"
        Public Shared NivelEnsino As String = "NivelEnsino"
        Public Shared CodigoPOCTipoEnsino As String = "CodigoPOCTipoEnsino"
        Public Shared DescricaoTipoEnsino As String = "DescricaoTipoEnsino"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

        Dim x As Integer
    End Structure

#End Region
End Class
End Namespace
