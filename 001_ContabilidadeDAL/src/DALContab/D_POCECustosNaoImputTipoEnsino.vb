' Maps one row of the D_POCECustosNaoImputTipoEnsino table to an ActiveRecord object and defines a
' SubSonic list type with an in-memory filter. The table's nine-column schema is built once, on
' first use, and registered with the SubSonicProviderContabilidade provider. That shared schema
' backs the queries, the typed column accessors and the property getters and setters. Each
' property reads or writes its column by the name stored in the Columns structure. Nullable
' columns are exposed as plain values with a fallback, plus a HasValue companion property. The
' shared Insert and Update methods fill a new instance and save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCECustosNaoImputTipoEnsino table.
''' </summary>
<Serializable()> _
Public Class D_POCECustosNaoImputTipoEnsino
    Inherits ActiveRecord(Of D_POCECustosNaoImputTipoEnsino)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Use for a brand-new row: the schema is loaded first so that SetDefaults can find the
    ''' columns, and then MarkNew makes the later Save an insert.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False, neither SetDefaults nor ForceDefaults runs, so the
    ''' columns start without defaults. The row is still marked new.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        Me.SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. The row is not marked new, so a later Save acts on
    ''' that row instead of inserting another.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching columnName = columnValue. columnName should be one of the Columns
    ''' structure names.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this before any column access, because the property accessors need
    ''' the shared schema to exist.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first use, so shared callers such as CreateQuery and the typed
    ''' column properties work before any instance exists.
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
    ''' The IsSchemaInitialized guard makes the build run only once per base type. Later calls reuse
    ''' BaseSchema and do not register the table with the provider again.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_POCECustosNaoImputTipoEnsino", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order. The typed column properties below read them by
            ' position (0 to 8), so any reorder or insert here shifts what those properties
            ' return.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKPoceCustosNaoImputTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The key is auto-increment and not nullable, so the database assigns its value on
            ' insert. Insert therefore never sets it.
            colvarPKPoceCustosNaoImputTipoEnsino.ColumnName = "PK_PoceCustosNaoImputTipoEnsino"
            colvarPKPoceCustosNaoImputTipoEnsino.DataType = DbType.Int32
            colvarPKPoceCustosNaoImputTipoEnsino.MaxLength = 0
            colvarPKPoceCustosNaoImputTipoEnsino.AutoIncrement = True
            colvarPKPoceCustosNaoImputTipoEnsino.IsNullable = False
            colvarPKPoceCustosNaoImputTipoEnsino.IsPrimaryKey = True
            colvarPKPoceCustosNaoImputTipoEnsino.IsForeignKey = False
            colvarPKPoceCustosNaoImputTipoEnsino.IsReadOnly = False
            schema.Columns.Add(colvarPKPoceCustosNaoImputTipoEnsino)

            ' Marked nullable and not a foreign key in the schema, even though the name suggests a
            ' reference. The integer property below maps NULL to 0.
            Dim colvarFKPoceCustoNaoImputado As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKPoceCustoNaoImputado.ColumnName = "FK_PoceCustoNaoImputado"
            colvarFKPoceCustoNaoImputado.DataType = DbType.Int32
            colvarFKPoceCustoNaoImputado.MaxLength = 0
            colvarFKPoceCustoNaoImputado.AutoIncrement = False
            colvarFKPoceCustoNaoImputado.IsNullable = True
            colvarFKPoceCustoNaoImputado.IsPrimaryKey = False
            colvarFKPoceCustoNaoImputado.IsForeignKey = False
            colvarFKPoceCustoNaoImputado.IsReadOnly = False
            schema.Columns.Add(colvarFKPoceCustoNaoImputado)

            Dim colvarFKNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKNivelEnsino.ColumnName = "FK_NivelEnsino"
            colvarFKNivelEnsino.DataType = DbType.Int32
            colvarFKNivelEnsino.MaxLength = 0
            colvarFKNivelEnsino.AutoIncrement = False
            colvarFKNivelEnsino.IsNullable = True
            colvarFKNivelEnsino.IsPrimaryKey = False
            colvarFKNivelEnsino.IsForeignKey = False
            colvarFKNivelEnsino.IsReadOnly = False
            schema.Columns.Add(colvarFKNivelEnsino)

            ' The AnsiString columns use MaxLength as the character limit: 50 here, 100 for
            ' NomeNivelEnsino, CreatedBy and ModifiedBy.
            Dim colvarCodigoPOCCustoNaoImputTipoEns As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodigoPOCCustoNaoImputTipoEns.ColumnName = "CodigoPOCCustoNaoImputTipoEns"
            colvarCodigoPOCCustoNaoImputTipoEns.DataType = DbType.AnsiString
            colvarCodigoPOCCustoNaoImputTipoEns.MaxLength = 50
            colvarCodigoPOCCustoNaoImputTipoEns.AutoIncrement = False
            colvarCodigoPOCCustoNaoImputTipoEns.IsNullable = True
            colvarCodigoPOCCustoNaoImputTipoEns.IsPrimaryKey = False
            colvarCodigoPOCCustoNaoImputTipoEns.IsForeignKey = False
            colvarCodigoPOCCustoNaoImputTipoEns.IsReadOnly = False
            schema.Columns.Add(colvarCodigoPOCCustoNaoImputTipoEns)

            Dim colvarNomeNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeNivelEnsino.ColumnName = "NomeNivelEnsino"
            colvarNomeNivelEnsino.DataType = DbType.AnsiString
            colvarNomeNivelEnsino.MaxLength = 100
            colvarNomeNivelEnsino.AutoIncrement = False
            colvarNomeNivelEnsino.IsNullable = True
            colvarNomeNivelEnsino.IsPrimaryKey = False
            colvarNomeNivelEnsino.IsForeignKey = False
            colvarNomeNivelEnsino.IsReadOnly = False
            schema.Columns.Add(colvarNomeNivelEnsino)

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

            ' BaseSchema has to be set before the provider registration, because the Schema
            ' property returns it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustosNaoImputTipoEnsino", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    ''' <summary>
    ''' Returns a query bound to this table's schema, which triggers the schema build if it has not
    ''' happened yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_PoceCustosNaoImputTipoEnsino")> _
    Public Property PK_PoceCustosNaoImputTipoEnsino() As Integer
        Get
            ' The key column is not nullable, so it is read directly as Integer with no null
            ' fallback.
            Return GetColumnValue(Of Integer)(Columns.PK_PoceCustosNaoImputTipoEnsino)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_PoceCustosNaoImputTipoEnsino, value)
        End Set
    End Property

    <XmlAttribute("FK_PoceCustoNaoImputado")> _
    Public Property FK_PoceCustoNaoImputado() As Integer
        Get
            ' NULL comes back as 0, so a stored 0 and a missing value look the same here. Use
            ' FK_PoceCustoNaoImputadoHasValue to tell them apart.
            Dim result As Int32? = GetColumnValue(Of Int32?)(Columns.FK_PoceCustoNaoImputado)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_PoceCustoNaoImputado, value)
        End Set
    End Property

    ''' <summary>
    ''' Excluded from XML serialization, because it only reflects the null state of
    ''' FK_PoceCustoNaoImputado.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_PoceCustoNaoImputadoHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_PoceCustoNaoImputado) Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL. Setting True writes 0 only when the column is NULL; for
            ' example, an existing 7 stays 7. Setting True on a non-null value changes nothing.
            Dim valueIsNothing As Boolean = GetColumnValue(Of Int32?)(Columns.FK_PoceCustoNaoImputado) Is Nothing
            If Not value Then
                SetColumnValue(Columns.FK_PoceCustoNaoImputado, Nothing)
            ElseIf value And valueIsNothing Then
                SetColumnValue(Columns.FK_PoceCustoNaoImputado, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_NivelEnsino")> _
    Public Property FK_NivelEnsino() As Integer
        Get
            ' Same NULL-to-0 mapping as FK_PoceCustoNaoImputado. FK_NivelEnsinoHasValue is the
            ' only way to detect NULL.
            Dim result As Int32? = GetColumnValue(Of Int32?)(Columns.FK_NivelEnsino)
            If Not result.HasValue Then
                Return 0
            Else
                Return result.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_NivelEnsino, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_NivelEnsinoHasValue() As Boolean
        Get
            If GetColumnValue(Of Int32?)(Columns.FK_NivelEnsino) Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL. True fills a NULL column with 0 and leaves an
            ' existing value untouched.
            Dim valueIsNothing As Boolean = GetColumnValue(Of Int32?)(Columns.FK_NivelEnsino) Is Nothing
            If Not value Then
                SetColumnValue(Columns.FK_NivelEnsino, Nothing)
            ElseIf value And valueIsNothing Then
                SetColumnValue(Columns.FK_NivelEnsino, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoPOCCustoNaoImputTipoEns")> _
    Public Property CodigoPOCCustoNaoImputTipoEns() As String
        Get
            ' String columns are returned as stored, with no fallback, so a NULL column can come
            ' back as Nothing.
            Return GetColumnValue(Of String)(Columns.CodigoPOCCustoNaoImputTipoEns)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoPOCCustoNaoImputTipoEns, value)
        End Set
    End Property

    <XmlAttribute("NomeNivelEnsino")> _
    Public Property NomeNivelEnsino() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeNivelEnsino)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeNivelEnsino, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A NULL CreatedOn is reported as 1 January 1900, so callers must check
            ' CreatedOnHasValue instead of comparing dates.
            Dim result As DateTime
            Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Get
        Set(ByVal value As Boolean)
            ' False clears CreatedOn. True on a NULL column stores 1 January 1900, the same value
            ' the getter reports for NULL.
            Dim valueIsNothing As Boolean = GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And valueIsNothing Then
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
            ' Same 1 January 1900 fallback as CreatedOn when ModifiedOn is NULL.
            Dim result As DateTime
            Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not columnValue.HasValue Then
                result = New DateTime(1900, 1, 1)
            Else
                result = columnValue.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If

        End Get
        Set(ByVal value As Boolean)
            ' Mirrors CreatedOnHasValue: False writes NULL, and True fills only a NULL column with
            ' 1 January 1900.
            Dim valueIsNothing As Boolean = GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And valueIsNothing Then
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

#Region "Inserts Update"

    ''' <summary>
    ''' Uses the parameterless constructor, so defaults apply and the row is marked new before the
    ''' initializer runs. Both integer keys are always written, so neither column is stored as NULL
    ''' through this method; 0 is stored as 0.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_PoceCustoNaoImputado As Integer, ByVal varFK_NivelEnsino As Integer, ByVal varCodigoPOCCustoNaoImputTipoEns As String, ByVal varNomeNivelEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_POCECustosNaoImputTipoEnsino = New D_POCECustosNaoImputTipoEnsino() _
            With {.FK_PoceCustoNaoImputado = varFK_PoceCustoNaoImputado,
                  .FK_NivelEnsino = varFK_NivelEnsino,
                  .CodigoPOCCustoNaoImputTipoEns = varCodigoPOCCustoNaoImputTipoEns,
                  .NomeNivelEnsino = varNomeNivelEnsino,
                  .CreatedOn = varCreatedOn,
                  .CreatedBy = varCreatedBy,
                  .ModifiedOn = varModifiedOn,
                  .ModifiedBy = varModifiedBy}
        ' Under a web request the name passed to Save comes from the HTTP user. Otherwise it comes
        ' from the current thread principal, for example in a service or batch process.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds a detached instance instead of loading the row first. Every column, including
    ''' CreatedOn and CreatedBy, is taken from the arguments and overwrites what is stored.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_PoceCustosNaoImputTipoEnsino As Integer, ByVal varFK_PoceCustoNaoImputado As Integer, ByVal varFK_NivelEnsino As Integer, ByVal varCodigoPOCCustoNaoImputTipoEns As String, ByVal varNomeNivelEnsino As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        Dim item As D_POCECustosNaoImputTipoEnsino = New D_POCECustosNaoImputTipoEnsino() _
            With {.PK_PoceCustosNaoImputTipoEnsino = varPK_PoceCustosNaoImputTipoEnsino,
                  .FK_PoceCustoNaoImputado = varFK_PoceCustoNaoImputado,
                  .FK_NivelEnsino = varFK_NivelEnsino,
                  .CodigoPOCCustoNaoImputTipoEns = varCodigoPOCCustoNaoImputTipoEns,
                  .NomeNivelEnsino = varNomeNivelEnsino,
                  .CreatedOn = varCreatedOn,
                  .CreatedBy = varCreatedBy,
                  .ModifiedOn = varModifiedOn,
                  .ModifiedBy = varModifiedBy}
        ' Without this flag the instance would still be marked new by its constructor, and Save
        ' would insert a row instead of updating the row with this key.
        item.IsNew = False
        ' The same user-name choice as Insert: the HTTP user when a request is active, otherwise
        ' the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_PoceCustosNaoImputTipoEnsinoColumn() As TableSchema.TableColumn
        Get
            ' These indexes depend on the order of schema.Columns.Add in GetTableSchema; index 0
            ' is the primary key.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_PoceCustoNaoImputadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_NivelEnsinoColumn() As TableSchema.TableColumn
        Get
            ' Index 2 is the third column added, FK_NivelEnsino.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoPOCCustoNaoImputTipoEnsColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property NomeNivelEnsinoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Indexes 5 to 8 are the audit columns, in the order CreatedOn, CreatedBy, ModifiedOn,
            ' ModifiedBy.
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
            ' Index 8 is the last column added, so the schema holds exactly nine columns.
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' These names are passed to GetColumnValue and SetColumnValue, so each must match a ColumnName
    ''' set in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        ''' <summary>
        ''' The key name string also serves as the XmlAttribute name on the matching property.
        ''' </summary>
        Public Shared PK_PoceCustosNaoImputTipoEnsino As String = "PK_PoceCustosNaoImputTipoEnsino"
        Public Shared FK_PoceCustoNaoImputado As String = "FK_PoceCustoNaoImputado"
        Public Shared FK_NivelEnsino As String = "FK_NivelEnsino"
        Public Shared CodigoPOCCustoNaoImputTipoEns As String = "CodigoPOCCustoNaoImputTipoEns"
        Public Shared NomeNivelEnsino As String = "NomeNivelEnsino"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
    End Structure

#End Region


End Class
''' <summary>
''' Strongly-typed collection for the D_POCECustUtenteTipoEnsino class.
''' </summary>
<Serializable()> _
Public Class D_POCECustUtenteTipoEnsinoCollection
    Inherits ActiveList(Of D_POCECustUtenteTipoEnsino, D_POCECustUtenteTipoEnsinoCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Applies the collection's stored where clauses in memory and removes non-matching items from
    ''' this same list, which is also the list returned.
    ''' </summary>
    Public Function Filter() As D_POCECustUtenteTipoEnsinoCollection
        ' Walks from the last index down, so removing an item never shifts the positions of items
        ' not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECustUtenteTipoEnsino = Me(i)
            ' An item is kept only if it passes every where clause. The first failure removes it
            ' and skips the remaining clauses.
            For Each col As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                ' The clause's column name is looked up as a property name on the item, so it must
                ' match a public property such as FK_NivelEnsino.
                Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(col.ColumnName)
                If pi.CanRead Then
                    Dim colValue As Object = pi.GetValue(item, Nothing)
                    ' Only Equals comparisons can remove an item. Any other comparison type is
                    ' ignored, and the item stays.
                    Select Case col.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed values. For example, with a clause
                            ' FK_NivelEnsino = 3, an item whose property returns 3 stays, and one
                            ' returning 5 is removed. A NULL column read as 0 only matches a
                            ' clause value of 0.
                            If Not Object.Equals(colValue, col.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    ' Exit For is needed after removal: the item is gone, and checking further
                    ' clauses on it would only try to remove it again.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
