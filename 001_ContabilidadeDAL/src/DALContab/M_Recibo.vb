' Maps rows of the dbo.M_Recibo table to objects through SubSonic's ActiveRecord base, and adds a
' typed collection class for lists of those objects. The first time the schema is needed,
' GetTableSchema builds the table's seventeen column definitions and registers them with the
' SubSonicProviderContabilidade provider. Every constructor, Schema and CreateQuery all rely on
' that registered schema. Typed properties read and write column values by name through the
' Columns structure. The typed column accessors instead pick columns by their position in the
' schema. The shared Insert and Update methods fill a fresh object from parameters and save it
' under the current user's identity name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the M_Recibo class.
    ''' </summary>
    <Serializable()> _
    Public Class M_ReciboCollection
        Inherits ActiveList(Of M_Recibo, M_ReciboCollection)

        ''' <summary>
        ''' An empty constructor is kept so the collection can be created with no arguments, which
        ''' serialization and the generic base type need.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every item whose property value fails one of the where clauses held
        ''' by the collection, then returns this same collection rather than a copy. Only Equals
        ''' comparisons are evaluated, so a clause with any other comparison never removes anything.
        ''' For example, if three items have FK_Escola values 5, 7 and 5 and the only clause is
        ''' FK_Escola Equals 5, the item at index 1 is removed and Count drops from 3 to 2.
        ''' </summary>
        Public Function Filter() As M_ReciboCollection
            ' Walks from the last index down to 0 so that removing an item only shifts items that
            ' have already been visited, and no item is skipped.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_Recibo = Me(i)
                ' Every clause must hold for an item to stay, so the first clause that fails
                ' decides the removal.
                For Each w As Where In wheres
                    Dim remove As Boolean = False
                    ' Finds the property by the clause's column name through reflection, so the
                    ' column name must match a public property name of M_Recibo exactly, such as
                    ' those in the Columns structure.
                    Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)

                    If p.CanRead Then
                        Dim x As Object = p.GetValue(item, Nothing)

                        ' Only the Equals comparison is handled here; for any other comparison,
                        ' remove stays False.
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Object.Equals also compares the runtime types of boxed values,
                                ' so an Integer property compared with a Long parameter of the
                                ' same number counts as unequal and the item is removed. Two
                                ' Nothing values count as equal.
                                If Not Object.Equals(x, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' Leaves the clause loop once the item is removed, so the same item is not
                        ' removed twice and later clauses are not checked against an item that is
                        ' no longer in the list.
                        Exit For
                    End If
                Next
            Next
            ' Returns the same instance that was filtered, so callers that keep another reference
            ' to this collection see the removals too.
            Return Me
        End Function

    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_Recibo table.
    ''' </summary>
    <Serializable()> _
    Public Class M_Recibo
        Inherits ActiveRecord(Of M_Recibo)

#Region "Default Settings"
        ''' <summary>
        ''' Creates a new, unsaved record: the schema is built or reused, the in-memory column
        ''' defaults are applied, and the record is flagged as new so that Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Chooses between the database's column defaults and no defaults at all; unlike the
        ''' parameterless constructor, SetDefaults is never called here.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ' Database defaults are applied only when asked for; when useDatabaseDefaults is
                ' False, the columns start with no defaults applied.
                ForceDefaults()
            End If
            ' Marks the record as new in both branches, so a later Save inserts a row.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wraps SetDefaults so that both loading constructors and the parameterless one apply
        ''' defaults the same way.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. Defaults are set first and then overwritten by the
        ''' loaded values, and MarkNew is not called, so the record is treated as an existing row.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            ' Must run after SetSQLProps, because loading by key needs the schema to know the
            ' table and its primary key.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row that matches a single column value, using the same order of steps as the
        ''' key-based constructor: schema first, then defaults, then the load.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            ' The column name passed in should be one of the names in the Columns structure so
            ' that it matches a column in the schema.
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Called at the start of every constructor so the shared schema exists before any column
        ''' value is read or set.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

        ''' <summary>
        ''' Builds the schema lazily the first time it is read, so shared members such as
        ''' CreateQuery and the typed column accessors also work before any instance has been
        ''' created.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' A Nothing BaseSchema means GetTableSchema has not yet built and stored the table
                ' definition.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the table definition only once, guarded by IsSchemaInitialized. It then stores
        ''' the definition in BaseSchema and registers it with the provider.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tbl As TableSchema.Table = New TableSchema.Table("M_Recibo", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The columns are added in a fixed order. The typed column accessors further down
                ' read Schema.Columns by index 0 to 16, so adding, removing or reordering a column
                ' here changes which column each accessor returns.
                tbl.Columns = New TableSchema.TableColumnCollection()
                tbl.SchemaName = "dbo"
                'columns
                Dim PK_Recibo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                PK_Recibo.ColumnName = "PK_Recibo"
                PK_Recibo.DataType = DbType.Int32
                PK_Recibo.MaxLength = 0
                ' PK_Recibo is an auto-increment, non-nullable primary key, so its value comes
                ' from the database on insert, which is why Insert never sets it.
                PK_Recibo.AutoIncrement = True
                PK_Recibo.IsNullable = False
                PK_Recibo.IsPrimaryKey = True
                PK_Recibo.IsForeignKey = False
                PK_Recibo.IsReadOnly = False
                ' PK_Recibo is added first, at index 0, which PK_ReciboColumn relies on.
                tbl.Columns.Add(PK_Recibo)

                Dim FK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                FK_Escola.ColumnName = "FK_Escola"
                FK_Escola.DataType = DbType.Int32
                FK_Escola.MaxLength = 0
                FK_Escola.AutoIncrement = False
                ' Every column except PK_Recibo is nullable, which is why the value-typed
                ' properties have matching HasValue properties.
                FK_Escola.IsNullable = True
                FK_Escola.IsPrimaryKey = False
                FK_Escola.IsForeignKey = False
                FK_Escola.IsReadOnly = False
                tbl.Columns.Add(FK_Escola)

                Dim AnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                AnoEconomico.ColumnName = "AnoEconomico"
                AnoEconomico.DataType = DbType.Int32
                AnoEconomico.MaxLength = 0
                AnoEconomico.AutoIncrement = False
                AnoEconomico.IsNullable = True
                AnoEconomico.IsPrimaryKey = False
                AnoEconomico.IsForeignKey = False
                AnoEconomico.IsReadOnly = False
                tbl.Columns.Add(AnoEconomico)

                Dim NumeroRecibo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                NumeroRecibo.ColumnName = "NumeroRecibo"
                ' String columns use AnsiString with a MaxLength (50, 100 or 255 here); numeric
                ' and date columns use MaxLength 0 because no length applies to them.
                NumeroRecibo.DataType = DbType.AnsiString
                NumeroRecibo.MaxLength = 50
                NumeroRecibo.AutoIncrement = False
                NumeroRecibo.IsNullable = True
                NumeroRecibo.IsPrimaryKey = False
                NumeroRecibo.IsForeignKey = False
                NumeroRecibo.IsReadOnly = False
                tbl.Columns.Add(NumeroRecibo)

                Dim DataRecibo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                DataRecibo.ColumnName = "DataRecibo"
                DataRecibo.DataType = DbType.DateTime
                DataRecibo.MaxLength = 0
                DataRecibo.AutoIncrement = False
                DataRecibo.IsNullable = True
                DataRecibo.IsPrimaryKey = False
                DataRecibo.IsForeignKey = False
                DataRecibo.IsReadOnly = False
                tbl.Columns.Add(DataRecibo)

                Dim FK_Fornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                FK_Fornecedor.ColumnName = "FK_Fornecedor"
                FK_Fornecedor.DataType = DbType.Int32
                FK_Fornecedor.MaxLength = 0
                FK_Fornecedor.AutoIncrement = False
                FK_Fornecedor.IsNullable = True
                FK_Fornecedor.IsPrimaryKey = False
                FK_Fornecedor.IsForeignKey = False
                FK_Fornecedor.IsReadOnly = False
                tbl.Columns.Add(FK_Fornecedor)

                Dim NIFEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                NIFEntidade.ColumnName = "NIFEntidade"
                NIFEntidade.DataType = DbType.AnsiString
                NIFEntidade.MaxLength = 50
                NIFEntidade.AutoIncrement = False
                NIFEntidade.IsNullable = True
                NIFEntidade.IsPrimaryKey = False
                NIFEntidade.IsForeignKey = False
                NIFEntidade.IsReadOnly = False
                tbl.Columns.Add(NIFEntidade)

                Dim NomeEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                NomeEntidade.ColumnName = "NomeEntidade"
                NomeEntidade.DataType = DbType.AnsiString
                NomeEntidade.MaxLength = 255
                NomeEntidade.AutoIncrement = False
                NomeEntidade.IsNullable = True
                NomeEntidade.IsPrimaryKey = False
                NomeEntidade.IsForeignKey = False
                NomeEntidade.IsReadOnly = False
                tbl.Columns.Add(NomeEntidade)

                Dim Descricao As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                Descricao.ColumnName = "Descricao"
                Descricao.DataType = DbType.AnsiString
                Descricao.MaxLength = 255
                Descricao.AutoIncrement = False
                Descricao.IsNullable = True
                Descricao.IsPrimaryKey = False
                Descricao.IsForeignKey = False
                Descricao.IsReadOnly = False
                tbl.Columns.Add(Descricao)

                Dim ValorRecibo As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                ValorRecibo.ColumnName = "ValorRecibo"
                ' ValorRecibo is stored as a Double, so amounts are binary floating point and not
                ' an exact decimal type.
                ValorRecibo.DataType = DbType.Double
                ValorRecibo.MaxLength = 0
                ValorRecibo.AutoIncrement = False
                ValorRecibo.IsNullable = True
                ValorRecibo.IsPrimaryKey = False
                ValorRecibo.IsForeignKey = False
                ValorRecibo.IsReadOnly = False
                tbl.Columns.Add(ValorRecibo)

                Dim FormaPagamento As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                FormaPagamento.ColumnName = "FormaPagamento"
                FormaPagamento.DataType = DbType.AnsiString
                FormaPagamento.MaxLength = 50
                FormaPagamento.AutoIncrement = False
                FormaPagamento.IsNullable = True
                FormaPagamento.IsPrimaryKey = False
                FormaPagamento.IsForeignKey = False
                FormaPagamento.IsReadOnly = False
                tbl.Columns.Add(FormaPagamento)

                Dim NumeroCheque As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                NumeroCheque.ColumnName = "NumeroCheque"
                NumeroCheque.DataType = DbType.AnsiString
                NumeroCheque.MaxLength = 50
                NumeroCheque.AutoIncrement = False
                NumeroCheque.IsNullable = True
                NumeroCheque.IsPrimaryKey = False
                NumeroCheque.IsForeignKey = False
                NumeroCheque.IsReadOnly = False
                tbl.Columns.Add(NumeroCheque)

                Dim NomeBanco As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                NomeBanco.ColumnName = "NomeBanco"
                NomeBanco.DataType = DbType.AnsiString
                NomeBanco.MaxLength = 100
                NomeBanco.AutoIncrement = False
                NomeBanco.IsNullable = True
                NomeBanco.IsPrimaryKey = False
                NomeBanco.IsForeignKey = False
                NomeBanco.IsReadOnly = False
                tbl.Columns.Add(NomeBanco)

                Dim CreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                CreatedOn.ColumnName = "CreatedOn"
                CreatedOn.DataType = DbType.DateTime
                CreatedOn.MaxLength = 0
                CreatedOn.AutoIncrement = False
                CreatedOn.IsNullable = True
                CreatedOn.IsPrimaryKey = False
                CreatedOn.IsForeignKey = False
                CreatedOn.IsReadOnly = False
                tbl.Columns.Add(CreatedOn)

                Dim CreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                CreatedBy.ColumnName = "CreatedBy"
                CreatedBy.DataType = DbType.AnsiString
                CreatedBy.MaxLength = 50
                CreatedBy.AutoIncrement = False
                CreatedBy.IsNullable = True
                CreatedBy.IsPrimaryKey = False
                CreatedBy.IsForeignKey = False
                CreatedBy.IsReadOnly = False
                tbl.Columns.Add(CreatedBy)

                Dim ModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                ModifiedOn.ColumnName = "ModifiedOn"
                ModifiedOn.DataType = DbType.DateTime
                ModifiedOn.MaxLength = 0
                ModifiedOn.AutoIncrement = False
                ModifiedOn.IsNullable = True
                ModifiedOn.IsPrimaryKey = False
                ModifiedOn.IsForeignKey = False
                ModifiedOn.IsReadOnly = False
                tbl.Columns.Add(ModifiedOn)

                Dim ModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(tbl)
                ModifiedBy.ColumnName = "ModifiedBy"
                ModifiedBy.DataType = DbType.AnsiString
                ModifiedBy.MaxLength = 50
                ModifiedBy.AutoIncrement = False
                ModifiedBy.IsNullable = True
                ModifiedBy.IsPrimaryKey = False
                ModifiedBy.IsForeignKey = False
                ModifiedBy.IsReadOnly = False
                tbl.Columns.Add(ModifiedBy)

                ' Stores the finished definition in BaseSchema for Schema to return, and then
                ' registers it with the provider under the table name so queries against that
                ' provider can resolve the table later.
                BaseSchema = tbl
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_Recibo", tbl)
            End If
        End Sub
#End Region

#Region "Query Accessor"
        ''' <summary>
        ''' Returns a query bound to this table's schema; reading Schema builds the schema first if
        ''' no instance has yet done so.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        ''' <summary>
        ''' Each data property is serialized as an XML attribute named after its column. The
        ''' HasValue companions are marked XmlIgnore and are left out of the XML.
        ''' </summary>
        <XmlAttribute("PK_Recibo")> _
        Public Property PK_Recibo() As Integer
            Get
                ' Read as a plain Integer because the primary key column is not nullable.
                Return GetColumnValue(Of Integer)(Columns.PK_Recibo)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_Recibo, value)
            End Set
        End Property

        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' The column is read as a nullable Integer, but the property returns a plain
                ' Integer, so a database NULL comes back as 0 (Nothing converts to 0). A NULL and
                ' a stored 0 therefore cannot be told apart here; FK_EscolaHasValue tells them
                ' apart.
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                ' Setting the property always stores a value, so it cannot write NULL; set
                ' FK_EscolaHasValue to False to clear the column.
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property
        ''' <summary>
        ''' Reports whether FK_Escola holds a value. It is also the only way through these
        ''' properties to set the column to NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                ' False clears the column to NULL whatever it held before.
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And (Not val.HasValue) Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

        <XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
            Get
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If Not columnValue.HasValue Then
                    ' As with FK_Escola, a NULL year reads as 0; check AnoEconomicoHasValue to
                    ' tell NULL apart from a stored 0.
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoEconomico, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property AnoEconomicoHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And (Not val.HasValue) Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NumeroRecibo")> _
        Public Property NumeroRecibo() As String
            Get
                ' String columns need no HasValue companion, because a NULL comes back as Nothing
                ' and can be written back as Nothing.
                Return GetColumnValue(Of String)(Columns.NumeroRecibo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NumeroRecibo, value)
            End Set
        End Property

        <XmlAttribute("DataRecibo")> _
        Public Property DataRecibo() As DateTime
            Get
                ' A NULL date reads as 1 January 1900 instead of failing; callers can treat that
                ' date as "no value" or check DataReciboHasValue.
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataRecibo)
                If Not columnValue.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataRecibo, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property DataReciboHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.DataRecibo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataRecibo)
                If Not value Then
                    SetColumnValue(Columns.DataRecibo, Nothing)
                ElseIf value And (Not val.HasValue) Then
                    ' Setting DataReciboHasValue to True on a NULL date fills in the same 1
                    ' January 1900 value that the getter returns for NULL.
                    SetColumnValue(Columns.DataRecibo, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        <XmlAttribute("FK_Fornecedor")> _
        Public Property FK_Fornecedor() As Integer
            Get
                Dim columnValue As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
                If Not columnValue.HasValue Then
                    ' A NULL FK_Fornecedor reads as 0; FK_FornecedorHasValue tells NULL apart from
                    ' a stored 0.
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Fornecedor, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property FK_FornecedorHasValue() As Boolean
            Get
                If GetColumnValue(Of Integer?)(Columns.FK_Fornecedor).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Fornecedor)
                If Not value Then
                    SetColumnValue(Columns.FK_Fornecedor, Nothing)
                ElseIf value And (Not val.HasValue) Then
                    SetColumnValue(Columns.FK_Fornecedor, 0)
                End If
            End Set
        End Property

        <XmlAttribute("NIFEntidade")> _
        Public Property NIFEntidade() As String
            Get
                Return GetColumnValue(Of String)(Columns.NIFEntidade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NIFEntidade, value)
            End Set
        End Property

        <XmlAttribute("NomeEntidade")> _
        Public Property NomeEntidade() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeEntidade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeEntidade, value)
            End Set
        End Property

        <XmlAttribute("Descricao")> _
        Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
        End Property

        <XmlAttribute("ValorRecibo")> _
        Public Property ValorRecibo() As Double
            Get
                Dim columnValue As Double? = GetColumnValue(Of Double?)(Columns.ValorRecibo)
                If Not columnValue.HasValue Then
                    ' Nothing converted to Double is 0.0, so a NULL amount reads as 0.0 and
                    ' matches the 0 written when ValorReciboHasValue is set to True on a NULL
                    ' column.
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorRecibo, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ValorReciboHasValue() As Boolean
            Get
                If GetColumnValue(Of Double?)(Columns.ValorRecibo).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorRecibo)
                If Not value Then
                    SetColumnValue(Columns.ValorRecibo, Nothing)
                ElseIf value And (Not val.HasValue) Then
                    SetColumnValue(Columns.ValorRecibo, 0)
                End If
            End Set
        End Property

        <XmlAttribute("FormaPagamento")> _
        Public Property FormaPagamento() As String
            Get
                Return GetColumnValue(Of String)(Columns.FormaPagamento)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.FormaPagamento, value)
            End Set
        End Property

        <XmlAttribute("NumeroCheque")> _
        Public Property NumeroCheque() As String
            Get
                Return GetColumnValue(Of String)(Columns.NumeroCheque)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NumeroCheque, value)
            End Set
        End Property

        <XmlAttribute("NomeBanco")> _
        Public Property NomeBanco() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeBanco)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeBanco, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not columnValue.HasValue Then
                    ' CreatedOn, like the other date columns, uses 1 January 1900 for NULL both
                    ' when read and when HasValue is set to True.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And (Not val.HasValue) Then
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
                Dim columnValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not columnValue.HasValue Then
                    ' ModifiedOn follows the same NULL-as-1900 rule as CreatedOn and DataRecibo.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim val As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And (Not val.HasValue) Then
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

#Region "Inserir Actualizar Registos"
        ''' <summary>
        ''' Inserts one row built from the parameters. PK_Recibo is left for the database to
        ''' generate. Because the value-typed parameters are plain Integer, Double and DateTime, the
        ''' nullable numeric and date columns always receive a value and never NULL.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varNumeroRecibo As String, ByVal varDataRecibo As DateTime, ByVal varFK_Fornecedor As Integer, ByVal varNIFEntidade As String, ByVal varNomeEntidade As String, ByVal varDescricao As String, ByVal varValorRecibo As Double, ByVal varFormaPagamento As String, ByVal varNumeroCheque As String, ByVal varNomeBanco As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            ' The parameterless constructor marks the item as new, so Save below performs an
            ' insert.
            Dim item As New M_Recibo()

            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.NumeroRecibo = varNumeroRecibo
            item.DataRecibo = varDataRecibo
            item.FK_Fornecedor = varFK_Fornecedor
            item.NIFEntidade = varNIFEntidade
            item.NomeEntidade = varNomeEntidade
            item.Descricao = varDescricao
            item.ValorRecibo = varValorRecibo
            item.FormaPagamento = varFormaPagamento
            item.NumeroCheque = varNumeroCheque
            item.NomeBanco = varNomeBanco
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy

            ' Inside a web request, the signed-in web user's name is passed to Save; outside one,
            ' such as in a service or desktop process, the current thread principal's name is
            ' used.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)

            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Writes every column of the row whose key is varPK_Recibo from the parameters, without
        ''' loading the row first. Every column, including CreatedOn and CreatedBy, is therefore
        ''' overwritten with whatever the caller passes.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_Recibo As Integer, ByVal varFK_Escola As Integer, ByVal varAnoEconomico As Integer, ByVal varNumeroRecibo As String, ByVal varDataRecibo As DateTime, ByVal varFK_Fornecedor As Integer, ByVal varNIFEntidade As String, ByVal varNomeEntidade As String, ByVal varDescricao As String, ByVal varValorRecibo As Double, ByVal varFormaPagamento As String, ByVal varNumeroCheque As String, ByVal varNomeBanco As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New M_Recibo()

            ' The key is set on a fresh object; it is what identifies the row to be written.
            item.PK_Recibo = varPK_Recibo
            item.FK_Escola = varFK_Escola
            item.AnoEconomico = varAnoEconomico
            item.NumeroRecibo = varNumeroRecibo
            item.DataRecibo = varDataRecibo
            item.FK_Fornecedor = varFK_Fornecedor
            item.NIFEntidade = varNIFEntidade
            item.NomeEntidade = varNomeEntidade
            item.Descricao = varDescricao
            item.ValorRecibo = varValorRecibo
            item.FormaPagamento = varFormaPagamento
            item.NumeroCheque = varNumeroCheque
            item.NomeBanco = varNomeBanco
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            ' The constructor marked the item as new; clearing IsNew makes Save treat it as an
            ' existing row keyed by PK_Recibo instead of inserting it.
            item.IsNew = False

            ' Uses the same choice of user name as Insert: the web user inside a request,
            ' otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)

            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' Each typed column accessor returns a column by its position in Schema.Columns, so these
        ''' indexes must follow the order of the Add calls in GetTableSchema.
        ''' </summary>
        Public Shared ReadOnly Property PK_ReciboColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                ' Index 2 is AnoEconomico because it is the third column added, after PK_Recibo
                ' and FK_Escola.
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroReciboColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property DataReciboColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property FK_FornecedorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property NIFEntidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property NomeEntidadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ValorReciboColumn() As TableSchema.TableColumn
            Get
                ' Index 9 is ValorRecibo, the tenth column added; counting Add calls in
                ' GetTableSchema from 0 gives each index used here.
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property FormaPagamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property NumeroChequeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property NomeBancoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                ' Index 16 is the last of the seventeen columns added, ModifiedBy.
                Return Schema.Columns(16)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names used by the properties for GetColumnValue and SetColumnValue.
        ''' Each string must match the ColumnName given in GetTableSchema, or reads and writes would
        ''' not find the column.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' A Visual Basic structure must declare at least one instance member, and this field
            ''' is that member; the column names are all shared.
            ''' </summary>
            Dim x As Integer
            ''' <summary>
            ''' These are shared, writable fields rather than constants, so code anywhere could
            ''' change a name at run time and affect every record.
            ''' </summary>
            Public Shared PK_Recibo As String = "PK_Recibo"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoEconomico As String = "AnoEconomico"
            Public Shared NumeroRecibo As String = "NumeroRecibo"
            Public Shared DataRecibo As String = "DataRecibo"
            Public Shared FK_Fornecedor As String = "FK_Fornecedor"
            Public Shared NIFEntidade As String = "NIFEntidade"
            Public Shared NomeEntidade As String = "NomeEntidade"
            Public Shared Descricao As String = "Descricao"
            Public Shared ValorRecibo As String = "ValorRecibo"
            Public Shared FormaPagamento As String = "FormaPagamento"
            Public Shared NumeroCheque As String = "NumeroCheque"
            Public Shared NomeBanco As String = "NomeBanco"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
        End Structure
#End Region

    End Class

End Namespace
