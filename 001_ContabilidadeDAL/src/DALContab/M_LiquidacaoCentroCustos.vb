' Maps the dbo table M_LiquidacaoCentroCustos, reached through the "SubSonicProviderContabilidade"
' provider, onto SubSonic ActiveRecord objects, with a typed collection that can filter rows
' already loaded in memory. The record class builds the table schema once, on first use, and
' registers it with the provider. The typed properties then read and write column values through
' the name constants in Columns. Each nullable column is exposed as a plain value with a fixed
' default and has a companion HasValue flag. The static Insert and Update fill a record from
' arguments and save it under the current web user's or thread principal's name.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_LiquidacaoCentroCustos class.
''' </summary>
<Serializable()> _
Public Class M_LiquidacaoCentroCustosCollection
    Inherits ActiveList(Of M_LiquidacaoCentroCustos, M_LiquidacaoCentroCustosCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Narrows the collection in place to items that satisfy every where clause, and returns the
    ''' same instance rather than a copy. For example, if three loaded items have FK_CentroCustos 1,
    ''' 2 and 1 and the only clause is FK_CentroCustos = 1, the item at index 1 is removed and two
    ''' items remain. Only Equals clauses can cause a removal; an item is kept for any other
    ''' comparison.
    ''' </summary>
    Public Function Filter() As M_LiquidacaoCentroCustosCollection


        Dim max As Integer = Me.Count

        ' Walks from the last index down to 0 so that removing the current item does not shift the
        ' positions of items still to be visited.
        For i As Integer = max - 1 To 0 Step -1

            Dim l_M_LiquidacaoCentroCustos As M_LiquidacaoCentroCustos = Me(i)

            ' An empty clause list leaves every item in place.
            For Each [where] As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                ' Finds the property by the clause's ColumnName using the default case-sensitive
                ' public lookup, so the name must match a property of this class exactly, such as
                ' "FK_CentroCustos".
                Dim propInfo As System.Reflection.PropertyInfo = l_M_LiquidacaoCentroCustos.GetType().GetProperty([where].ColumnName)
                If propInfo.CanRead Then
                    ' Reads through the typed property, so a NULL integer or double column is
                    ' compared as 0 and a NULL date as 1900-01-01, not as Nothing.
                    Dim columnValue As Object = propInfo.GetValue(l_M_LiquidacaoCentroCustos, Nothing)
                    Select Case [where].Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals also compares the boxed types, so a boxed Integer 1
                            ' does not equal a boxed Long 1 or Double 1.0. Two Nothing values do
                            ' count as equal.
                            If Not Object.Equals(columnValue, [where].ParameterValue) Then remove = True
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(l_M_LiquidacaoCentroCustos)
                    ' Once an item is removed, its remaining clauses are not checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the M_LiquidacaoCentroCustos table.
''' </summary>
<Serializable()> _
Public Class M_LiquidacaoCentroCustos
    Inherits ActiveRecord(Of M_LiquidacaoCentroCustos)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds the schema, applies the class defaults, and marks the record new so that Save inserts
    ''' it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Skips SetDefaults. When useDatabaseDefaults is True, ForceDefaults applies the database
    ''' defaults instead; when it is False, no defaults are applied at all.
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
    ''' Loads the row whose primary key equals keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row where columnName equals columnValue.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, because the column reads and writes that follow need the
    ''' schema to be in place.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access, so the static Column accessors and CreateQuery work
    ''' without any instance having been created.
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
        ' Guarded so the column list is built and registered with the provider only once.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_LiquidacaoCentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKLiquidacaoCentroCustos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKLiquidacaoCentroCustos.ColumnName = "PK_LiquidacaoCentroCustos"
            colvarPKLiquidacaoCentroCustos.DataType = DbType.Int32
            colvarPKLiquidacaoCentroCustos.MaxLength = 0
            colvarPKLiquidacaoCentroCustos.AutoIncrement = True
            colvarPKLiquidacaoCentroCustos.IsNullable = False
            colvarPKLiquidacaoCentroCustos.IsPrimaryKey = True
            colvarPKLiquidacaoCentroCustos.IsForeignKey = False
            colvarPKLiquidacaoCentroCustos.IsReadOnly = False
            schema.Columns.Add(colvarPKLiquidacaoCentroCustos)

            Dim colvarFK_ReceitaNC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_ReceitaNC.ColumnName = "FK_ReceitaNC"
            colvarFK_ReceitaNC.DataType = DbType.Int32
            colvarFK_ReceitaNC.MaxLength = 0
            colvarFK_ReceitaNC.AutoIncrement = False
            colvarFK_ReceitaNC.IsNullable = True
            colvarFK_ReceitaNC.IsPrimaryKey = False
            colvarFK_ReceitaNC.IsForeignKey = False
            colvarFK_ReceitaNC.IsReadOnly = False
            schema.Columns.Add(colvarFK_ReceitaNC)

            Dim colvarFK_CentroCustos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_CentroCustos.ColumnName = "FK_CentroCustos"
            colvarFK_CentroCustos.DataType = DbType.Int32
            colvarFK_CentroCustos.MaxLength = 0
            colvarFK_CentroCustos.AutoIncrement = False
            colvarFK_CentroCustos.IsNullable = True
            colvarFK_CentroCustos.IsPrimaryKey = False
            colvarFK_CentroCustos.IsForeignKey = False
            colvarFK_CentroCustos.IsReadOnly = False
            schema.Columns.Add(colvarFK_CentroCustos)

            ' Percentagem and ValorAtribuido are nullable doubles, with no range enforced here.
            Dim colvarPercentagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPercentagem.ColumnName = "Percentagem"
            colvarPercentagem.DataType = DbType.Double
            colvarPercentagem.MaxLength = 0
            colvarPercentagem.AutoIncrement = False
            colvarPercentagem.IsNullable = True
            colvarPercentagem.IsPrimaryKey = False
            colvarPercentagem.IsForeignKey = False
            colvarPercentagem.IsReadOnly = False
            schema.Columns.Add(colvarPercentagem)

            Dim colvarValorAtribuido As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAtribuido.ColumnName = "ValorAtribuido"
            colvarValorAtribuido.DataType = DbType.Double
            colvarValorAtribuido.MaxLength = 0
            colvarValorAtribuido.AutoIncrement = False
            colvarValorAtribuido.IsNullable = True
            colvarValorAtribuido.IsPrimaryKey = False
            colvarValorAtribuido.IsForeignKey = False
            colvarValorAtribuido.IsReadOnly = False
            schema.Columns.Add(colvarValorAtribuido)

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

            ' Each audit name column (CreatedBy, ModifiedBy, DeletedBy) is an ANSI string of at
            ' most 250 characters.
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


            ' The order of the Columns.Add calls above fixes the indexes 0 to 10 that the *Column
            ' accessors rely on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LiquidacaoCentroCustos", schema)
        End If
    End Sub
    ''' <summary>
    ''' Returns a Query bound to this table's schema, building the schema first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function


#End Region

#Region "Props"


    <XmlAttribute("PK_LiquidacaoCentroCustos")> _
    Public Property PK_LiquidacaoCentroCustos() As Integer
        Get
            ' The key column is not nullable, so it is read directly as an Integer.
            Return GetColumnValue(Of Integer)(Columns.PK_LiquidacaoCentroCustos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_LiquidacaoCentroCustos, value)
        End Set
    End Property

    <XmlAttribute("FK_ReceitaNC")> _
    Public Property FK_ReceitaNC() As Integer
        Get
            ' A NULL value comes back as 0, so a stored 0 and a missing value look the same here;
            ' use FK_ReceitaNCHasValue to tell them apart.
            Dim dbValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC)
            Return If(dbValue.HasValue, dbValue.Value, 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_ReceitaNC, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_ReceitaNCHasValue() As Boolean
        Get
            ' True only when the column currently holds a non-NULL value.
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaNC)

            ' False sets the column to NULL. True sets it to 0 only if it is currently NULL, so a
            ' value already present is never overwritten. For example, with the column at 7,
            ' setting True keeps 7; with the column NULL, setting True stores 0.
            If Not value Then
                SetColumnValue(Columns.FK_ReceitaNC, Nothing)
            ElseIf value And Not colValue.HasValue Then
                SetColumnValue(Columns.FK_ReceitaNC, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_CentroCustos")> _
    Public Property FK_CentroCustos() As Integer
        Get
            Dim dbValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos)
            ' Behaves like FK_ReceitaNC: a NULL value is read as 0.
            Return If(dbValue.HasValue, dbValue.Value, 0)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_CentroCustos, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property FK_CentroCustosHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos)

            ' Uses the same NULL and 0 rules as FK_ReceitaNCHasValue.
            If Not value Then
                SetColumnValue(Columns.FK_CentroCustos, Nothing)
            ElseIf value And Not colValue.HasValue Then
                SetColumnValue(Columns.FK_CentroCustos, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Percentagem")> _
    Public Property Percentagem() As Double
        Get
            Dim dbValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem)
            ' A NULL value is read as 0.0, so use PercentagemHasValue to tell NULL apart from a
            ' real zero.
            Return If(dbValue.HasValue, dbValue.Value, 0.0)
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Percentagem, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property PercentagemHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem)

            ' False stores NULL. True stores 0 only if the column is NULL.
            If Not value Then
                SetColumnValue(Columns.Percentagem, Nothing)
            ElseIf value And Not colValue.HasValue Then
                SetColumnValue(Columns.Percentagem, 0)
            End If
        End Set
    End Property

    <XmlAttribute("ValorAtribuido")> _
    Public Property ValorAtribuido() As Double
        Get
            Dim dbValue As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido)
            ' A NULL value is read as 0.0.
            Return If(dbValue.HasValue, dbValue.Value, 0.0)
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAtribuido, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorAtribuidoHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido)

            ' Follows the same rule as PercentagemHasValue.
            If Not value Then
                SetColumnValue(Columns.ValorAtribuido, Nothing)
            ElseIf value And Not colValue.HasValue Then
                SetColumnValue(Columns.ValorAtribuido, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim dbValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            ' A NULL date is read as 1900-01-01, which is the same date that CreatedOnHasValue
            ' writes when it is set to True.
            Return If(dbValue.HasValue, dbValue.Value, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

            ' False stores NULL. True stores 1900-01-01 only if the column is currently NULL.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String columns have no HasValue companion, and NULL comes back as Nothing.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim dbValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            ' A NULL value is read as 1900-01-01.
            Return If(dbValue.HasValue, dbValue.Value, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

            ' Follows the same rule as CreatedOnHasValue.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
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
            Dim dbValue As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
            ' A NULL value is read as 1900-01-01.
            Return If(dbValue.HasValue, dbValue.Value, New DateTime(1900, 1, 1))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue, True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim colValue = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)

            ' Follows the same rule as CreatedOnHasValue.
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not colValue.HasValue Then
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

#End Region

#Region "ForeignKey Properties"

#End Region

#Region "ActiveRecord Methods"

    ''' <summary>
    ''' Creates a new record and assigns every non-key column. Because each setter is called, none
    ''' of the numeric or date columns is left NULL: a date of 1900-01-01 or a number of 0 passed in
    ''' is stored as that value. The database assigns the key.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_ReceitaNC As Integer, ByVal varFK_CentroCustos As Integer, ByVal varPercentagem As Double, ByVal varValorAtribuido As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_LiquidacaoCentroCustos = New M_LiquidacaoCentroCustos()

        item.FK_ReceitaNC = varFK_ReceitaNC
        item.FK_CentroCustos = varFK_CentroCustos
        item.Percentagem = varPercentagem
        item.ValorAtribuido = varValorAtribuido
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Inside a web request the name comes from the HTTP context user; otherwise it comes from
        ' the thread's current principal. In either case the name is passed to Save.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If


    End Sub

    ''' <summary>
    ''' Overwrites every column of the row with the given key without loading it first, so arguments
    ''' that are left at their defaults replace the stored values, including the Created* and
    ''' Deleted* columns.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LiquidacaoCentroCustos As Integer, ByVal varFK_ReceitaNC As Integer, ByVal varFK_CentroCustos As Integer, ByVal varPercentagem As Double, ByVal varValorAtribuido As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As M_LiquidacaoCentroCustos = New M_LiquidacaoCentroCustos()

        item.PK_LiquidacaoCentroCustos = varPK_LiquidacaoCentroCustos
        item.FK_ReceitaNC = varFK_ReceitaNC
        item.FK_CentroCustos = varFK_CentroCustos
        item.Percentagem = varPercentagem
        item.ValorAtribuido = varValorAtribuido
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The default constructor marked the record new; clearing IsNew makes Save update the
        ' existing row instead of inserting one.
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
    ''' Each accessor returns a column by its position, which must stay in line with the order of
    ''' the Add calls in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_LiquidacaoCentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReceitaNCColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_CentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property PercentagemColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorAtribuidoColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Holds the column names as strings; the properties use them to get and set values, and the
    ''' names must match the schema's ColumnName values.
    ''' </summary>
    Public Structure Columns


        Public Shared PK_LiquidacaoCentroCustos As String = "PK_LiquidacaoCentroCustos"

        Public Shared FK_ReceitaNC As String = "FK_ReceitaNC"

        Public Shared FK_CentroCustos As String = "FK_CentroCustos"

        Public Shared Percentagem As String = "Percentagem"

        Public Shared ValorAtribuido As String = "ValorAtribuido"

        Public Shared CreatedOn As String = "CreatedOn"

        Public Shared CreatedBy As String = "CreatedBy"

        Public Shared ModifiedOn As String = "ModifiedOn"

        Public Shared ModifiedBy As String = "ModifiedBy"

        Public Shared DeletedOn As String = "DeletedOn"

        Public Shared DeletedBy As String = "DeletedBy"

        Public x As Integer
    End Structure

#End Region




End Class
End Namespace
