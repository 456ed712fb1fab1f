' Maps one database table (an auto-increment integer key, two nullable integer columns, two
' nullable Double amounts and six audit columns) onto a SubSonic ActiveRecord class, with a
' matching list class. The column layout is built once into a shared TableSchema.Table and
' registered with the provider named SubSonicProviderContabilidade. It is reached lazily through
' Schema, so every constructor, CreateQuery and the index-based column accessors depend on that
' build having run. Typed properties read and write through GetColumnValue/SetColumnValue, keyed
' by the strings in Columns. Each nullable value or date column pairs a getter that substitutes a
' default for null with a HasValue flag. Shared Insert and Update fill a fresh record from
' parameters and save it under the current user's name, and the collection's Filter prunes loaded
' rows in memory.
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the G_GuiasValoresReceitasAnos class.
''' </summary>
<Serializable()> _
Public Class G_GuiasValoresReceitasAnosCollection
    Inherits ActiveList(Of G_GuiasValoresReceitasAnos, G_GuiasValoresReceitasAnosCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Prunes the loaded items in memory against the collection's where clauses. An item is removed
    ''' as soon as one Equals clause finds its property value different from the clause's parameter,
    ''' so the items that survive equal every Equals clause. Clauses with any other comparison are
    ''' ignored. The property is looked up by reflection from where.ColumnName, so the clause column
    ''' must name a public property of the record. Returns the same instance, not a copy.
    ''' </summary>
    Public Function Filter() As G_GuiasValoresReceitasAnosCollection
        ' Walks from the last index down so that Remove only shifts items already visited; walking
        ' forward would skip the item that follows each removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As G_GuiasValoresReceitasAnos = Me(i)
            For Each where As SubSonic.Where In Me.wheres
                ' Despite its name, isMatch becomes True when the value differs, and that is what
                ' triggers removal.
                Dim isMatch As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If prop.CanRead Then
                    Dim value As Object = prop.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed values, so their types must agree:
                            ' an Integer property value 5 against a Long parameter 5 counts as
                            ' different and removes the item.
                            If Not Object.Equals(value, where.ParameterValue) Then
                                isMatch = True
                            End If
                    End Select
                End If
                If isMatch Then
                    Me.Remove(item)
                    ' Leaving the clause loop after a removal keeps later clauses from acting on
                    ' an item that is no longer in the list.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class


''' <summary>
''' This is an ActiveRecord class which wraps the G_GuiasValoresReceitasAnos table.
''' </summary>
<Serializable()> _
Public Class G_GuiasValoresReceitasAnos
    Inherits ActiveRecord(Of G_GuiasValoresReceitasAnos)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates a fresh row. The schema must exist before SetDefaults runs, and MarkNew flags the
    ''' record so that a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults entirely. True calls ForceDefaults instead; False leaves the row with no
    ''' defaults applied.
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
    ''' Loads an existing row by its primary key value. Defaults are set first and are then
    ''' overwritten by what the load finds, and no MarkNew call is made.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by a single column-name/value pair instead of the key; columnName should be one of the
    ''' strings in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shadows the base SetSQLProps with a shared version, so that each constructor and the Schema
    ''' accessor make sure this table's schema is built before any column is touched.
    ''' </summary>
    Protected Overloads Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor  "
    ''' <summary>
    ''' Builds the schema on first access. Every ...Column accessor and CreateQuery go through here,
    ''' so none of them needs an instance first.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Once BaseSchema is non-null this returns it directly, so later reads skip
            ' SetSQLProps.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Builds the column list once, guarded by IsSchemaInitialized, and publishes it both as
    ''' BaseSchema and with the provider. The order of the Add calls fixes the indexes used by the
    ''' Column accessors near the end of the class. For example, FK_GuiaReceita is added eleventh
    ''' and so is Schema.Columns(10); inserting a column earlier would shift every later accessor.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("G_GuiasValoresReceitasAnos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim varPK_GuiasValoresReceitasAnos As New TableSchema.TableColumn(schema)
            ' This is the only column that is non-nullable, primary key and auto-incremented,
            ' which is why Insert never sets it and Update must.
            varPK_GuiasValoresReceitasAnos.ColumnName = "PK_GuiasValoresReceitasAnos"
            varPK_GuiasValoresReceitasAnos.DataType = DbType.Int32
            varPK_GuiasValoresReceitasAnos.MaxLength = 0
            varPK_GuiasValoresReceitasAnos.AutoIncrement = True
            varPK_GuiasValoresReceitasAnos.IsNullable = False
            varPK_GuiasValoresReceitasAnos.IsPrimaryKey = True
            varPK_GuiasValoresReceitasAnos.IsForeignKey = False
            varPK_GuiasValoresReceitasAnos.IsReadOnly = False
            schema.Columns.Add(varPK_GuiasValoresReceitasAnos)

            ' Every column after the key is nullable. The matching properties expose this through
            ' a getter that substitutes a default plus a HasValue flag.
            Dim varFK_GuiaCompReceita As New TableSchema.TableColumn(schema)
            varFK_GuiaCompReceita.ColumnName = "FK_GuiaCompReceita"
            varFK_GuiaCompReceita.DataType = DbType.Int32
            varFK_GuiaCompReceita.MaxLength = 0
            varFK_GuiaCompReceita.AutoIncrement = False
            varFK_GuiaCompReceita.IsNullable = True
            varFK_GuiaCompReceita.IsPrimaryKey = False
            varFK_GuiaCompReceita.IsForeignKey = False
            varFK_GuiaCompReceita.IsReadOnly = False
            schema.Columns.Add(varFK_GuiaCompReceita)

            ' Stored as DbType.Double, so the amounts are binary floating point, not decimal.
            Dim varReceitaAnoAnterior As New TableSchema.TableColumn(schema)
            varReceitaAnoAnterior.ColumnName = "ReceitaAnoAnterior"
            varReceitaAnoAnterior.DataType = DbType.Double
            varReceitaAnoAnterior.MaxLength = 0
            varReceitaAnoAnterior.AutoIncrement = False
            varReceitaAnoAnterior.IsNullable = True
            varReceitaAnoAnterior.IsPrimaryKey = False
            varReceitaAnoAnterior.IsForeignKey = False
            varReceitaAnoAnterior.IsReadOnly = False
            schema.Columns.Add(varReceitaAnoAnterior)

            Dim varReceitaAno As New TableSchema.TableColumn(schema)
            varReceitaAno.ColumnName = "ReceitaAno"
            varReceitaAno.DataType = DbType.Double
            varReceitaAno.MaxLength = 0
            varReceitaAno.AutoIncrement = False
            varReceitaAno.IsNullable = True
            varReceitaAno.IsPrimaryKey = False
            varReceitaAno.IsForeignKey = False
            varReceitaAno.IsReadOnly = False
            schema.Columns.Add(varReceitaAno)

            Dim varCreatedOn As New TableSchema.TableColumn(schema)
            varCreatedOn.ColumnName = "CreatedOn"
            varCreatedOn.DataType = DbType.DateTime
            varCreatedOn.MaxLength = 0
            varCreatedOn.AutoIncrement = False
            varCreatedOn.IsNullable = True
            varCreatedOn.IsPrimaryKey = False
            varCreatedOn.IsForeignKey = False
            varCreatedOn.IsReadOnly = False
            schema.Columns.Add(varCreatedOn)

            Dim varCreatedBy As New TableSchema.TableColumn(schema)
            varCreatedBy.ColumnName = "CreatedBy"
            varCreatedBy.DataType = DbType.AnsiString
            ' MaxLength 250 is recorded only as schema metadata; the CreatedBy property passes any
            ' string through unchanged.
            varCreatedBy.MaxLength = 250
            varCreatedBy.AutoIncrement = False
            varCreatedBy.IsNullable = True
            varCreatedBy.IsPrimaryKey = False
            varCreatedBy.IsForeignKey = False
            varCreatedBy.IsReadOnly = False
            schema.Columns.Add(varCreatedBy)

            Dim varModifiedOn As New TableSchema.TableColumn(schema)
            varModifiedOn.ColumnName = "ModifiedOn"
            varModifiedOn.DataType = DbType.DateTime
            varModifiedOn.MaxLength = 0
            varModifiedOn.AutoIncrement = False
            varModifiedOn.IsNullable = True
            varModifiedOn.IsPrimaryKey = False
            varModifiedOn.IsForeignKey = False
            varModifiedOn.IsReadOnly = False
            schema.Columns.Add(varModifiedOn)

            Dim varModifiedBy As New TableSchema.TableColumn(schema)
            varModifiedBy.ColumnName = "ModifiedBy"
            varModifiedBy.DataType = DbType.AnsiString
            varModifiedBy.MaxLength = 250
            varModifiedBy.AutoIncrement = False
            varModifiedBy.IsNullable = True
            varModifiedBy.IsPrimaryKey = False
            varModifiedBy.IsForeignKey = False
            varModifiedBy.IsReadOnly = False
            schema.Columns.Add(varModifiedBy)

            Dim varDeletedOn As New TableSchema.TableColumn(schema)
            varDeletedOn.ColumnName = "DeletedOn"
            varDeletedOn.DataType = DbType.DateTime
            varDeletedOn.MaxLength = 0
            varDeletedOn.AutoIncrement = False
            varDeletedOn.IsNullable = True
            varDeletedOn.IsPrimaryKey = False
            varDeletedOn.IsForeignKey = False
            varDeletedOn.IsReadOnly = False
            schema.Columns.Add(varDeletedOn)

            Dim varDeletedBy As New TableSchema.TableColumn(schema)
            varDeletedBy.ColumnName = "DeletedBy"
            varDeletedBy.DataType = DbType.AnsiString
            varDeletedBy.MaxLength = 250
            varDeletedBy.AutoIncrement = False
            varDeletedBy.IsNullable = True
            varDeletedBy.IsPrimaryKey = False
            varDeletedBy.IsForeignKey = False
            varDeletedBy.IsReadOnly = False
            schema.Columns.Add(varDeletedBy)

            Dim varFK_GuiaReceita As New TableSchema.TableColumn(schema)
            varFK_GuiaReceita.ColumnName = "FK_GuiaReceita"
            varFK_GuiaReceita.DataType = DbType.Int32
            varFK_GuiaReceita.MaxLength = 0
            varFK_GuiaReceita.AutoIncrement = False
            varFK_GuiaReceita.IsNullable = True
            varFK_GuiaReceita.IsPrimaryKey = False
            varFK_GuiaReceita.IsForeignKey = False
            varFK_GuiaReceita.IsReadOnly = False
            schema.Columns.Add(varFK_GuiaReceita)

            ' The schema is published as BaseSchema before it is registered, and the Schema
            ' property then stops calling SetSQLProps.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("G_GuiasValoresReceitasAnos", schema)
        End If
    End Sub

    ''' <summary>
    ''' Starts a SubSonic Query over this table. Going through Schema ensures the column definitions
    ''' exist even if no record has been constructed yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' Read as a plain Integer with no HasValue companion, because the column is declared
    ''' non-nullable.
    ''' </summary>
    <XmlAttribute("PK_GuiasValoresReceitasAnos")> _
    Public Property PK_GuiasValoresReceitasAnos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GuiasValoresReceitasAnos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_GuiasValoresReceitasAnos, value)
        End Set
    End Property

    ''' <summary>
    ''' A database null reads as 0 and cannot be told apart here from a stored 0; use
    ''' FK_GuiaCompReceitaHasValue to distinguish them.
    ''' </summary>
    <XmlAttribute("FK_GuiaCompReceita")> _
    Public Property FK_GuiaCompReceita() As Integer
        Get
            Dim retVal As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaCompReceita)
            If Not retVal.HasValue Then
                Return 0
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaCompReceita, value)
        End Set
    End Property

    ''' <summary>
    ''' Marked XmlIgnore, so XML serialization carries only FK_GuiaCompReceita. A null therefore
    ''' serializes as 0 and comes back after deserialization as a stored 0.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GuiaCompReceitaHasValue As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_GuiaCompReceita).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes Nothing, which is a database null. Setting True acts only when
            ' the column is currently null: it stores 0 and leaves an existing value untouched.
            ' Example: a stored 7 set to True stays 7. A null set to True becomes 0, so the getter
            ' still returns 0 but HasValue is now True.
            Dim valueHasValue As Boolean = GetColumnValue(Of Integer?)(Columns.FK_GuiaCompReceita).HasValue
            If Not value Then
                SetColumnValue(Columns.FK_GuiaCompReceita, Nothing)
            ElseIf value And Not valueHasValue Then
                SetColumnValue(Columns.FK_GuiaCompReceita, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ReceitaAnoAnterior")> _
    Public Property ReceitaAnoAnterior() As Double
        Get
            ' Same null-to-zero substitution as the integer columns: a null amount and a stored
            ' 0.0 read alike.
            Dim retVal As Double? = GetColumnValue(Of Double?)(Columns.ReceitaAnoAnterior)
            If Not retVal.HasValue Then
                Return 0.0
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ReceitaAnoAnterior, value)
        End Set
    End Property

    ''' <summary>
    ''' Marked XmlIgnore; only the value property is serialized.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ReceitaAnoAnteriorHasValue As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ReceitaAnoAnterior).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim valueHasValue As Boolean = GetColumnValue(Of Double?)(Columns.ReceitaAnoAnterior).HasValue
            If Not value Then
                SetColumnValue(Columns.ReceitaAnoAnterior, Nothing)
            ElseIf value And Not valueHasValue Then
                ' Setting True on a null column stores the Integer 0 into this Double column;
                ' setting False clears it back to null.
                SetColumnValue(Columns.ReceitaAnoAnterior, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ReceitaAno")> _
    Public Property ReceitaAno() As Double
        Get
            ' Null reads as 0.0. Check ReceitaAnoHasValue wherever null must stay distinct from
            ' zero, for example before summing amounts.
            Dim retVal As Double? = GetColumnValue(Of Double?)(Columns.ReceitaAno)
            If Not retVal.HasValue Then
                Return 0.0
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ReceitaAno, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ReceitaAnoHasValue As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ReceitaAno).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as the other HasValue setters: False nulls the column, and True fills it
            ' with 0 only when it is null.
            Dim valueHasValue As Boolean = GetColumnValue(Of Double?)(Columns.ReceitaAno).HasValue
            If Not value Then
                SetColumnValue(Columns.ReceitaAno, Nothing)
            ElseIf value And Not valueHasValue Then
                SetColumnValue(Columns.ReceitaAno, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as a fixed sentinel built here rather than as DateTime.MinValue.
            ' Code that checks for an unset date must compare against that same sentinel or use
            ' CreatedOnHasValue.
            Dim retVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not retVal.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null date stores the same sentinel the getter substitutes, so reads stay
    ''' unchanged but the column is no longer null when saved.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim valueHasValue As Boolean = GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not valueHasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns need no HasValue pair: null comes back as Nothing instead of being
            ' replaced by a default.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same sentinel substitution as CreatedOn; a null and a stored sentinel read alike.
            Dim retVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not retVal.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim valueHasValue As Boolean = GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not valueHasValue Then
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

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Because null reads as the sentinel, a caller testing whether this date was ever set
            ' gets a date either way; DeletedOnHasValue is the reliable test.
            Dim retVal As DateTime? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not retVal.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            Dim valueHasValue As Boolean = GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not valueHasValue Then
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

    <XmlAttribute("FK_GuiaReceita")> _
    Public Property FK_GuiaReceita() As Integer
        Get
            ' Handled like FK_GuiaCompReceita: a null reads as 0.
            Dim retVal As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita)
            If Not retVal.HasValue Then
                Return 0
            Else
                Return retVal.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GuiaReceita, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_GuiaReceitaHasValue As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita).HasValue Then
                Return True
            End If
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' As with the other HasValue setters, True stores 0 only when the column is null, and
            ' False clears it to null.
            Dim valueHasValue As Boolean = GetColumnValue(Of Integer?)(Columns.FK_GuiaReceita).HasValue
            If Not value Then
                SetColumnValue(Columns.FK_GuiaReceita, Nothing)
            ElseIf value And Not valueHasValue Then
                SetColumnValue(Columns.FK_GuiaReceita, 0)
            End If
        End Set
    End Property

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "Methods"

#End Region

#Region "Insert"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Overloads Shared Sub Insert(ByVal varFK_GuiaCompReceita As Integer, varReceitaAnoAnterior As Double,
                                       ByVal varReceitaAno As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String,
                                       ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime,
                                       ByVal varDeletedBy As String, ByVal varFK_GuiaReceita As Integer)
        ' Going through the default constructor applies defaults and MarkNew, so Save inserts, and
        ' the auto-increment key is left unset. Every parameter has a non-nullable type, so Insert
        ' always writes a value into each nullable column. For example, a date left at its default
        ' becomes DateTime.MinValue in the row, never null.
        Dim item As New G_GuiasValoresReceitasAnos()

        item.FK_GuiaCompReceita = varFK_GuiaCompReceita
        item.ReceitaAnoAnterior = varReceitaAnoAnterior
        item.ReceitaAno = varReceitaAno
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.FK_GuiaReceita = varFK_GuiaReceita

        ' Save receives the web request's user name when running under ASP.NET, and otherwise the
        ' name from the thread's current principal.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Update"

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Overloads Shared Sub Update(ByVal varPK_GuiasValoresReceitasAnos As Integer, ByVal varFK_GuiaCompReceita As Integer, varReceitaAnoAnterior As Double,
                                       ByVal varReceitaAno As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String,
                                       ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime,
                                       ByVal varDeletedBy As String, ByVal varFK_GuiaReceita As Integer)
        ' Rebuilds the row from the parameters alone without reading it first, so every column,
        ' including the creation audit fields, is overwritten with what the caller passes.
        Dim item As New G_GuiasValoresReceitasAnos()

        item.PK_GuiasValoresReceitasAnos = varPK_GuiasValoresReceitasAnos
        item.FK_GuiaCompReceita = varFK_GuiaCompReceita
        item.ReceitaAnoAnterior = varReceitaAnoAnterior
        item.ReceitaAno = varReceitaAno
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        item.FK_GuiaReceita = varFK_GuiaReceita

        ' Without this, the record built by the default constructor stays marked new, and Save
        ' would insert another row instead of updating the one identified by the key.
        item.IsNew = False

        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Delete Methods"

#End Region

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_GuiasValoresReceitasAnosColumn() As TableSchema.TableColumn
        Get
            ' These index-based accessors must stay aligned with the Add order in GetTableSchema:
            ' index 0 is the key and index 10 is FK_GuiaReceita.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaCompReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property ReceitaAnoAnteriorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property ReceitaAnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaReceitaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Column-name strings used as keys for GetColumnValue/SetColumnValue; each must equal the
    ''' ColumnName given in GetTableSchema. They are Public Shared fields, not constants, so other
    ''' code can reassign them.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and the shared names
        ''' below do not count toward that.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_GuiasValoresReceitasAnos As String = "PK_GuiasValoresReceitasAnos"
        Public Shared FK_GuiaCompReceita As String = "FK_GuiaCompReceita"
        Public Shared ReceitaAnoAnterior As String = "ReceitaAnoAnterior"
        Public Shared ReceitaAno As String = "ReceitaAno"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
        Public Shared FK_GuiaReceita As String = "FK_GuiaReceita"

    End Structure
#End Region
End Class
End Namespace
