' Wraps one row of the M_ContaGerenciaAta table as a SubSonic ActiveRecord. The table schema is
' built once into the shared BaseSchema and registered with the "SubSonicProviderContabilidade"
' provider, and every constructor builds it before it touches defaults or loads data. Typed
' properties read and write the record's column values through GetColumnValue and SetColumnValue,
' keyed by the names in the Columns structure. Nullable integer and date columns appear as a
' non-nullable value, which falls back to a sentinel, paired with a HasValue flag. The shared
' Insert and Update methods build an item from plain arguments and save it under the current
' user's name.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_ContaGerenciaAta table.
''' </summary>
<Serializable()> _
Public Class M_ContaGerenciaAta
    Inherits ActiveRecord(Of M_ContaGerenciaAta)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds the schema first, then applies the defaults from SetDefaults, then calls MarkNew so
    ''' that a later Save runs an insert rather than an update.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults. When useDatabaseDefaults is False, no defaults are applied at all and
    ''' every column starts unset. The record is still marked new either way.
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
    ''' Builds the schema and applies defaults before LoadByKey, so loaded values overwrite the
    ''' defaults. This constructor does not call MarkNew, so the record's new or loaded state is
    ''' left to LoadByKey.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a single column match through LoadByParam. As with the key constructor, defaults
    ''' are set first and any loaded values replace them.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this before any other step, because reading or writing column values
    ''' needs the table schema to exist first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first access, so shared callers such as CreateQuery and the
    ''' column properties work even before any instance has been created.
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
    ''' The IsSchemaInitialized guard limits construction to the first call. The order of the
    ''' Columns.Add calls below sets the index that each shared column property
    ''' (PK_ContaGerenciaAtaColumn = 0 … ModifiedByColumn = 8) relies on, so reordering or inserting
    ''' a column here shifts those indexes.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("M_ContaGerenciaAta", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"

            '/ Primary Key 
            Dim colvarPKContaGerenciaAta As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKContaGerenciaAta.ColumnName = "PK_ContaGerenciaAta"
            colvarPKContaGerenciaAta.DataType = DbType.Int32
            colvarPKContaGerenciaAta.MaxLength = 0
            ' The key is generated by the database, which is why Insert never assigns
            ' PK_ContaGerenciaAta.
            colvarPKContaGerenciaAta.AutoIncrement = True
            colvarPKContaGerenciaAta.IsNullable = False
            colvarPKContaGerenciaAta.IsPrimaryKey = True
            colvarPKContaGerenciaAta.IsForeignKey = False
            colvarPKContaGerenciaAta.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKContaGerenciaAta)

            Dim colvarFKContaGerencia As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFKContaGerencia.ColumnName = "FK_ContaGerencia"
            colvarFKContaGerencia.DataType = DbType.Int32
            colvarFKContaGerencia.MaxLength = 0
            colvarFKContaGerencia.AutoIncrement = False
            colvarFKContaGerencia.IsNullable = True
            colvarFKContaGerencia.IsPrimaryKey = False
            colvarFKContaGerencia.IsForeignKey = False
            colvarFKContaGerencia.IsReadOnly = False
            schemaTable.Columns.Add(colvarFKContaGerencia)

            Dim colvarNumeroAta As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarNumeroAta.ColumnName = "NumeroAta"
            colvarNumeroAta.DataType = DbType.AnsiString
            colvarNumeroAta.MaxLength = 50
            colvarNumeroAta.AutoIncrement = False
            colvarNumeroAta.IsNullable = True
            colvarNumeroAta.IsPrimaryKey = False
            colvarNumeroAta.IsForeignKey = False
            colvarNumeroAta.IsReadOnly = False
            schemaTable.Columns.Add(colvarNumeroAta)

            Dim colvarDataAta As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDataAta.ColumnName = "DataAta"
            colvarDataAta.DataType = DbType.DateTime
            colvarDataAta.MaxLength = 0
            colvarDataAta.AutoIncrement = False
            colvarDataAta.IsNullable = True
            colvarDataAta.IsPrimaryKey = False
            colvarDataAta.IsForeignKey = False
            colvarDataAta.IsReadOnly = False
            schemaTable.Columns.Add(colvarDataAta)

            Dim colvarTextoAta As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarTextoAta.ColumnName = "TextoAta"
            colvarTextoAta.DataType = DbType.AnsiString
            ' Integer.MaxValue marks this as an unbounded text column, unlike the 50-character
            ' string columns.
            colvarTextoAta.MaxLength = Integer.MaxValue
            colvarTextoAta.AutoIncrement = False
            colvarTextoAta.IsNullable = True
            colvarTextoAta.IsPrimaryKey = False
            colvarTextoAta.IsForeignKey = False
            colvarTextoAta.IsReadOnly = False
            schemaTable.Columns.Add(colvarTextoAta)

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
            colvarCreatedBy.MaxLength = 50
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
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' BaseSchema is assigned before the provider registration, so the Schema property
            ' returns it from here on. Registering the schema under the table name lets
            ' provider-level queries for "M_ContaGerenciaAta" resolve it.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ContaGerenciaAta", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so a query can be created before the schema has
    ''' otherwise been built.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Each XmlAttribute name matches its column name, so XML serialization emits one attribute per
    ''' column.
    ''' </summary>
    <XmlAttribute("PK_ContaGerenciaAta")> _
    Public Property PK_ContaGerenciaAta() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ContaGerenciaAta)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_ContaGerenciaAta, value)
        End Set
    End Property

    <XmlAttribute("FK_ContaGerencia")> _
    Public Property FK_ContaGerencia() As Integer
        Get
            ' A NULL column reads as 0, so a stored 0 and NULL look the same here. Use
            ' FK_ContaGerenciaHasValue to tell them apart.
            Dim result = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
            If result.HasValue Then
                Return result.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            ' Always stores a non-null integer. The only way to write NULL is to set
            ' FK_ContaGerenciaHasValue to False.
            SetColumnValue(Columns.FK_ContaGerencia, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ContaGerenciaHasValue() As Boolean
        Get
            Dim result = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
            If result.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Setting False writes NULL. Setting True writes 0 only when the column is currently
            ' NULL, so an existing value is kept: a stored 5 stays 5 after setting True.
            Dim result = GetColumnValue(Of Integer?)(Columns.FK_ContaGerencia)
            If value = False Then
                SetColumnValue(Columns.FK_ContaGerencia, Nothing)
            ElseIf value = True And result.HasValue = False Then
                SetColumnValue(Columns.FK_ContaGerencia, 0)
            End If
        End Set
    End Property

    <XmlAttribute("NumeroAta")> _
    Public Property NumeroAta() As String
        Get
            Return GetColumnValue(Of String)(Columns.NumeroAta)
        End Get
        Set(value As String)
            SetColumnValue(Columns.NumeroAta, value)
        End Set
    End Property

    <XmlAttribute("DataAta")> _
    Public Property DataAta() As DateTime
        Get
            ' A NULL date reads as 1 Jan 1900, the same sentinel the HasValue setter writes.
            Dim result = GetColumnValue(Of DateTime?)(Columns.DataAta)
            If result.HasValue Then
                Return result.Value
            Else
                ' Callers that compare against this sentinel cannot tell a real 1900-01-01 from
                ' NULL without DataAtaHasValue.
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.DataAta, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DataAtaHasValue() As Boolean
        Get
            Dim result = GetColumnValue(Of DateTime?)(Columns.DataAta)
            If result.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' Same rule as the FK flag: False clears the column to NULL, and True writes
            ' 1900-01-01 only if the column is empty, so an existing date is kept.
            Dim result = GetColumnValue(Of DateTime?)(Columns.DataAta)
            If value = False Then
                SetColumnValue(Columns.DataAta, Nothing)
            ElseIf value = True And result.HasValue = False Then
                SetColumnValue(Columns.DataAta, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("TextoAta")> _
    Public Property TextoAta() As String
        Get
            Return GetColumnValue(Of String)(Columns.TextoAta)
        End Get
        Set(value As String)
            SetColumnValue(Columns.TextoAta, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' NULL reads as the 1900-01-01 sentinel; check CreatedOnHasValue to tell the two
            ' apart.
            Dim result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If result.HasValue Then
                Return result.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If result.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' False clears the column to NULL. True fills the 1900-01-01 sentinel only when the
            ' column is currently NULL.
            Dim result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value = True And result.HasValue = False Then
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
            ' NULL reads as the 1900-01-01 sentinel; check ModifiedOnHasValue to tell the two
            ' apart.
            Dim result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If result.HasValue Then
                Return result.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If result.HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' False clears the column to NULL. True fills the 1900-01-01 sentinel only when the
            ' column is currently NULL.
            Dim result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value = True And result.HasValue = False Then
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

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varFK_ContaGerencia As Integer, varNumeroAta As String, varDataAta As DateTime, varTextoAta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        ' The parameterless constructor marks the item new, so Save performs an insert. Because
        ' every parameter is non-nullable, this method cannot write NULL to FK_ContaGerencia or
        ' the date columns; a caller that passes 0 or 1900-01-01 stores those values literally.
        Dim item As New M_ContaGerenciaAta()

        item.FK_ContaGerencia = varFK_ContaGerencia

        item.NumeroAta = varNumeroAta

        item.DataAta = varDataAta

        item.TextoAta = varTextoAta

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' HttpContext.Current is Nothing outside an ASP.NET request, such as in a service or test,
        ' so the user name then comes from the thread's principal instead.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_ContaGerenciaAta As Integer, varFK_ContaGerencia As Integer, varNumeroAta As String, varDataAta As DateTime, varTextoAta As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        ' Builds a fresh item instead of loading the row, so every column is overwritten with the
        ' arguments, including CreatedOn and CreatedBy. A caller must pass the existing values to
        ' keep them.
        Dim item As New M_ContaGerenciaAta()

        item.PK_ContaGerenciaAta = varPK_ContaGerenciaAta

        item.FK_ContaGerencia = varFK_ContaGerencia

        item.NumeroAta = varNumeroAta

        item.DataAta = varDataAta

        item.TextoAta = varTextoAta

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        ' Clearing IsNew makes Save issue an update keyed on PK_ContaGerenciaAta rather than an
        ' insert. Without it, the constructor's MarkNew would cause a new row to be inserted.
        item.IsNew = False

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Index-based lookups that depend on the Add order in GetTableSchema (0 = key … 8 =
    ''' ModifiedBy).
    ''' </summary>
    Public Shared ReadOnly Property PK_ContaGerenciaAtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ContaGerenciaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property NumeroAtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property DataAtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property TextoAtaColumn() As TableSchema.TableColumn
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
    ''' Holds the column-name strings that every property accessor passes to GetColumnValue and
    ''' SetColumnValue, so each name must match a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        Public x As Integer

        Public Shared PK_ContaGerenciaAta As String = "PK_ContaGerenciaAta"

        Public Shared FK_ContaGerencia As String = "FK_ContaGerencia"

        Public Shared NumeroAta As String = "NumeroAta"

        Public Shared DataAta As String = "DataAta"

        Public Shared TextoAta As String = "TextoAta"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region

End Class

End Namespace
