' Maps one row of the dbo table D_POCECustosNaoImputTipoEnsCusto, under the
' "SubSonicProviderContabilidade" provider, to an ActiveRecord object. The table schema is built
' once into the shared BaseSchema and registered with the provider, so every instance, query and
' column accessor uses the same column definitions. Each constructor calls SetSQLProps first, so
' the schema exists before defaults are applied or a row is loaded. Typed properties read and
' write column values through the Columns name strings, and nullable columns have a companion
' HasValue flag. The shared Insert and Update methods fill a fresh instance and save it under the
' current user's name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCECustosNaoImputTipoEnsCusto table.
''' </summary>
<Serializable()> _
Public Class D_POCECustosNaoImputTipoEnsCusto
    Inherits ActiveRecord(Of D_POCECustosNaoImputTipoEnsCusto)
#Region " Constructors "

    ''' <summary>
    ''' Builds an empty record with code-side defaults and marks it new, so a later Save inserts a
    ''' row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is skipped here: with False no defaults
    ''' are applied at all, and with True the base ForceDefaults runs instead. Either way the record
    ''' is marked new.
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
    ''' Loads an existing row by primary key value and does not call MarkNew, so a Save after
    ''' loading goes through the base class's existing-record path.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by an arbitrary column; pass a name from the Columns structure so it matches the
    ''' schema.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "
    ''' <summary>
    ''' Runs on every construction, but GetTableSchema returns at once once the schema is
    ''' initialized.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema on first access, so shared members such as CreateQuery and the Column
    ''' properties work before any instance has been created.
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
        ' The whole build is skipped once the base class reports the schema initialized, so the
        ' column definitions are created and registered at most once per initialization.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_POCECustosNaoImputTipoEnsCusto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' The order of the Add calls below (PK, FK, TipoCusto, NomeCusto, CodigoPOCCusto,
            ' CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) gives the indexes 0 to 8 used by the
            ' Column properties; reordering or inserting a column shifts those indexes.
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPKCustosNaoImputTipoEnsCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKCustosNaoImputTipoEnsCusto.ColumnName = "PK_CustosNaoImputTipoEnsCusto"
            colvarPKCustosNaoImputTipoEnsCusto.DataType = DbType.Int32
            colvarPKCustosNaoImputTipoEnsCusto.MaxLength = 0
            ' Auto-increment identity key: Insert never assigns it and lets the database generate
            ' it.
            colvarPKCustosNaoImputTipoEnsCusto.AutoIncrement = True
            colvarPKCustosNaoImputTipoEnsCusto.IsNullable = False
            colvarPKCustosNaoImputTipoEnsCusto.IsPrimaryKey = True
            colvarPKCustosNaoImputTipoEnsCusto.IsForeignKey = False
            colvarPKCustosNaoImputTipoEnsCusto.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKCustosNaoImputTipoEnsCusto)

            ' Nullable and not flagged as a foreign key, which is why no foreign-key or
            ' relationship members exist for it.
            Dim colvarFKPoceCustosNaoImputTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFKPoceCustosNaoImputTipoEnsino.ColumnName = "FK_PoceCustosNaoImputTipoEnsino"
            colvarFKPoceCustosNaoImputTipoEnsino.DataType = DbType.Int32
            colvarFKPoceCustosNaoImputTipoEnsino.MaxLength = 0
            colvarFKPoceCustosNaoImputTipoEnsino.AutoIncrement = False
            colvarFKPoceCustosNaoImputTipoEnsino.IsNullable = True
            colvarFKPoceCustosNaoImputTipoEnsino.IsPrimaryKey = False
            colvarFKPoceCustosNaoImputTipoEnsino.IsForeignKey = False
            colvarFKPoceCustosNaoImputTipoEnsino.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKPoceCustosNaoImputTipoEnsino)

            Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTipoCusto.ColumnName = "TipoCusto"
            ' AnsiString with MaxLength 50; NomeCusto, CreatedBy and ModifiedBy below allow 100.
            colvarTipoCusto.DataType = DbType.AnsiString
            colvarTipoCusto.MaxLength = 50
            colvarTipoCusto.AutoIncrement = False
            colvarTipoCusto.IsNullable = True
            colvarTipoCusto.IsPrimaryKey = False
            colvarTipoCusto.IsForeignKey = False
            colvarTipoCusto.IsReadOnly = False
            schemaTable.Columns.Add(colvarTipoCusto)

            Dim colvarNomeCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarNomeCusto.ColumnName = "NomeCusto"
            colvarNomeCusto.DataType = DbType.AnsiString
            colvarNomeCusto.MaxLength = 100
            colvarNomeCusto.AutoIncrement = False
            colvarNomeCusto.IsNullable = True
            colvarNomeCusto.IsPrimaryKey = False
            colvarNomeCusto.IsForeignKey = False
            colvarNomeCusto.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeCusto)

            Dim colvarCodigoPOCCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCodigoPOCCusto.ColumnName = "CodigoPOCCusto"
            colvarCodigoPOCCusto.DataType = DbType.AnsiString
            colvarCodigoPOCCusto.MaxLength = 50
            colvarCodigoPOCCusto.AutoIncrement = False
            colvarCodigoPOCCusto.IsNullable = True
            colvarCodigoPOCCusto.IsPrimaryKey = False
            colvarCodigoPOCCusto.IsForeignKey = False
            colvarCodigoPOCCusto.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoPOCCusto)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' BaseSchema is assigned before registration, so Schema returns this table even if the
            ' provider call fails.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustosNaoImputTipoEnsCusto", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Queries start from the shared schema, which Schema builds on demand.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "
    <XmlAttribute("PK_CustosNaoImputTipoEnsCusto")> _
    Public Property PK_CustosNaoImputTipoEnsCusto() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_CustosNaoImputTipoEnsCusto)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_CustosNaoImputTipoEnsCusto, value)
        End Set
    End Property

    <XmlAttribute("FK_PoceCustosNaoImputTipoEnsino")> _
    Public Property FK_PoceCustosNaoImputTipoEnsino() As Integer
        Get
            ' A database NULL comes back as 0, so a stored 0 and a NULL look the same here; use
            ' FK_PoceCustosNaoImputTipoEnsinoHasValue to tell them apart.
            Return GetColumnValue(Of Integer?)(Columns.FK_PoceCustosNaoImputTipoEnsino).GetValueOrDefault
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_PoceCustosNaoImputTipoEnsino, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property FK_PoceCustosNaoImputTipoEnsinoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_PoceCustosNaoImputTipoEnsino).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False always writes NULL. True writes 0 only when the column is currently NULL, and
            ' a value already present is kept. For example, with NULL stored, setting True makes
            ' the FK property read 0; with 7 stored, it still reads 7.
            Dim stateHolder = GetColumnValue(Of Integer?)(Columns.FK_PoceCustosNaoImputTipoEnsino)
            If (Not value) Then
                SetColumnValue(Columns.FK_PoceCustosNaoImputTipoEnsino, Nothing)
            ElseIf (value And (Not stateHolder.HasValue)) Then
                SetColumnValue(Columns.FK_PoceCustosNaoImputTipoEnsino, 0)
            End If
        End Set
    End Property

    <XmlAttribute("TipoCusto")> _
    Public Property TipoCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.TipoCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.TipoCusto, value)
        End Set
    End Property

    <XmlAttribute("NomeCusto")> _
    Public Property NomeCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeCusto, value)
        End Set
    End Property

    <XmlAttribute("CodigoPOCCusto")> _
    Public Property CodigoPOCCusto() As String
        Get
            Return GetColumnValue(Of String)(Columns.CodigoPOCCusto)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCCusto, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL date reads as 1 January 1900, so callers cannot tell a stored 1900-01-01 from
            ' NULL without CreatedOnHasValue.
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim stateHolder = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value And (Not stateHolder.HasValue)) Then
                ' Setting True on a NULL column stores the same 1900-01-01 value that the getter
                ' reports for NULL, so the visible value does not change, but the column is no
                ' longer NULL.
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
            ' Same NULL handling as CreatedOn: NULL reads as 1 January 1900.
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).GetValueOrDefault(New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim stateHolder = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value And (Not stateHolder.HasValue)) Then
                ' Mirrors CreatedOnHasValue: False clears the column, and True on NULL stores
                ' 1900-01-01.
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

#Region " ForeignKey Properties "

#End Region

#Region " ********RELATIONSHIP METHODS********* "

#End Region


#Region " Shared Methods "

    ''' <summary>
    ''' Every column except the identity key is assigned through the non-nullable setters, so a row
    ''' inserted here never has a NULL FK or NULL dates. CreatedOn and ModifiedOn take whatever the
    ''' caller passes.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_PoceCustosNaoImputTipoEnsino As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustosNaoImputTipoEnsCusto()

        item.FK_PoceCustosNaoImputTipoEnsino = varFK_PoceCustosNaoImputTipoEnsino

        item.TipoCusto = varTipoCusto

        item.NomeCusto = varNomeCusto

        item.CodigoPOCCusto = varCodigoPOCCusto

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Inside an ASP.NET request the web user's name is passed to Save; otherwise the name of
        ' the thread's current principal is used.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds a new object instead of loading the row, so every column, including CreatedOn and
    ''' CreatedBy, is overwritten with the arguments; passing Nothing for a string writes Nothing to
    ''' that column.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_CustosNaoImputTipoEnsCusto As Integer, ByVal varFK_PoceCustosNaoImputTipoEnsino As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As New D_POCECustosNaoImputTipoEnsCusto()

        item.PK_CustosNaoImputTipoEnsCusto = varPK_CustosNaoImputTipoEnsCusto

        item.FK_PoceCustosNaoImputTipoEnsino = varFK_PoceCustosNaoImputTipoEnsino

        item.TipoCusto = varTipoCusto

        item.NomeCusto = varNomeCusto

        item.CodigoPOCCusto = varCodigoPOCCusto

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Without this the constructor's MarkNew would make Save insert a new row instead of
        ' updating the row with the given key.
        item.IsNew = False

        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Columns Struct "
    Public Shared ReadOnly Property PK_CustosNaoImputTipoEnsCustoColumn() As TableSchema.TableColumn
        Get
            ' Index 0 follows the first Add in GetTableSchema; each accessor below uses the next
            ' position in that order.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_PoceCustosNaoImputTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeCustoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCCustoColumn() As TableSchema.TableColumn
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

    ''' <summary>
    ''' Column name strings used as keys by the property accessors and LoadByParam; each must match
    ''' the ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        Public Shared PK_CustosNaoImputTipoEnsCusto As String = "PK_CustosNaoImputTipoEnsCusto"
        Public Shared FK_PoceCustosNaoImputTipoEnsino As String = "FK_PoceCustosNaoImputTipoEnsino"
        Public Shared TipoCusto As String = "TipoCusto"
        Public Shared NomeCusto As String = "NomeCusto"
        Public Shared CodigoPOCCusto As String = "CodigoPOCCusto"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region

End Class
End Namespace
