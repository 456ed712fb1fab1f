' Maps the dbo table M_SaldosIniciaisCentroCustos to a SubSonic ActiveRecord class and adds a
' collection type for M_TipoContrato that can filter its loaded items in memory. The table schema
' is built lazily, only once, by GetTableSchema and registered with the provider named
' SubSonicProviderContabilidade. Every constructor, the Schema property and CreateQuery go through
' that build first. The properties read and write row values through GetColumnValue and
' SetColumnValue, using the shared names in the Columns structure as keys. Nullable columns are
' shown as plain values with a fallback, and each has a HasValue companion property. The shared
' Insert and Update methods fill a fresh record and save it under the current user's name, and the
' typed column properties reach schema columns by the position in which GetTableSchema added them.
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic

#Region "SaldosIniciaisCentroCustos"

Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the M_SaldosIniciaisCentroCustos table.
    ''' </summary>
    <Serializable()> _
    Public Class M_SaldosIniciaisCentroCustos
        Inherits ActiveRecord(Of M_SaldosIniciaisCentroCustos)
#Region "Constructors"
        ''' <summary>
        ''' Builds the schema before anything else, because SetDefaults and MarkNew work against the
        ''' column definitions. The record is then marked new, the same flag that Update later
        ''' clears so that Save writes to an existing row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is True, ForceDefaults is called instead of SetDefaults. When
        ''' it is False, neither is called, so the record starts with no defaults applied at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub
        ''' <summary>
        ''' Thin wrapper kept so the default, key and column constructors all apply defaults in the
        ''' same way.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub
        ''' <summary>
        ''' Defaults are set before LoadByKey, so any values found in the loaded row replace them.
        ''' The key is matched against PK_SaldosIniciaisCentroCustos, the only column marked as
        ''' primary key.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
        ''' <summary>
        ''' Loads by matching one column. The columnName should be one of the names in the Columns
        ''' structure, because those are the names registered in the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub
#End Region

#Region "Schema and Query Accessor"
        ''' <summary>
        ''' Delegates to GetTableSchema, whose IsSchemaInitialized check makes repeated calls from
        ''' every constructor cheap after the first build.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        ''' <summary>
        ''' Builds the schema on first access when BaseSchema is still Nothing. This lets the shared
        ''' typed column properties and CreateQuery work before any instance has been constructed.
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
        ''' Defines the columns in a fixed order: key, two integer references, two doubles, then six
        ''' audit columns. The typed column properties index Schema.Columns by that order, so
        ''' inserting, removing or reordering a column here shifts every index after it.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("M_SaldosIniciaisCentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPK_SaldosIniciaisCentroCustos As New TableSchema.TableColumn(schema)
                colvarPK_SaldosIniciaisCentroCustos.ColumnName = "PK_SaldosIniciaisCentroCustos"
                colvarPK_SaldosIniciaisCentroCustos.DataType = DbType.Int32
                colvarPK_SaldosIniciaisCentroCustos.MaxLength = 0
                colvarPK_SaldosIniciaisCentroCustos.AutoIncrement = True
                colvarPK_SaldosIniciaisCentroCustos.IsNullable = False
                colvarPK_SaldosIniciaisCentroCustos.IsPrimaryKey = True
                colvarPK_SaldosIniciaisCentroCustos.IsForeignKey = False
                colvarPK_SaldosIniciaisCentroCustos.IsReadOnly = False

                schema.Columns.Add(colvarPK_SaldosIniciaisCentroCustos)

                ' Both integer reference columns are nullable and flagged IsForeignKey False, so
                ' the schema itself records no relation to other tables.
                Dim colvarFK_AnoEconomico As New TableSchema.TableColumn(schema)
                colvarFK_AnoEconomico.ColumnName = "FK_AnoEconomico"
                colvarFK_AnoEconomico.DataType = DbType.Int32
                colvarFK_AnoEconomico.MaxLength = 0
                colvarFK_AnoEconomico.AutoIncrement = False
                colvarFK_AnoEconomico.IsNullable = True
                colvarFK_AnoEconomico.IsPrimaryKey = False
                colvarFK_AnoEconomico.IsForeignKey = False
                colvarFK_AnoEconomico.IsReadOnly = False

                schema.Columns.Add(colvarFK_AnoEconomico)

                Dim colvarFK_CentroCustos As New TableSchema.TableColumn(schema)
                colvarFK_CentroCustos.ColumnName = "FK_CentroCustos"
                colvarFK_CentroCustos.DataType = DbType.Int32
                colvarFK_CentroCustos.MaxLength = 0
                colvarFK_CentroCustos.AutoIncrement = False
                colvarFK_CentroCustos.IsNullable = True
                colvarFK_CentroCustos.IsPrimaryKey = False
                colvarFK_CentroCustos.IsForeignKey = False
                colvarFK_CentroCustos.IsReadOnly = False

                schema.Columns.Add(colvarFK_CentroCustos)

                ' Percentagem and ValorAtribuido are nullable doubles, and their properties turn a
                ' null into 0.
                Dim colvarPercentagem As New TableSchema.TableColumn(schema)
                colvarPercentagem.ColumnName = "Percentagem"
                colvarPercentagem.DataType = DbType.Double
                colvarPercentagem.MaxLength = 0
                colvarPercentagem.AutoIncrement = False
                colvarPercentagem.IsNullable = True
                colvarPercentagem.IsPrimaryKey = False
                colvarPercentagem.IsForeignKey = False
                colvarPercentagem.IsReadOnly = False

                schema.Columns.Add(colvarPercentagem)

                Dim colvarValorAtribuido As New TableSchema.TableColumn(schema)
                colvarValorAtribuido.ColumnName = "ValorAtribuido"
                colvarValorAtribuido.DataType = DbType.Double
                colvarValorAtribuido.MaxLength = 0
                colvarValorAtribuido.AutoIncrement = False
                colvarValorAtribuido.IsNullable = True
                colvarValorAtribuido.IsPrimaryKey = False
                colvarValorAtribuido.IsForeignKey = False
                colvarValorAtribuido.IsReadOnly = False

                schema.Columns.Add(colvarValorAtribuido)

                ' The audit columns come in pairs: a nullable DateTime for the time and a nullable
                ' AnsiString of at most 250 characters for the user.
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

                ' BaseSchema is assigned before the provider registration, so the Schema property
                ' returns this instance from now on.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_SaldosIniciaisCentroCustos", schema)
            End If
        End Sub
        ''' <summary>
        ''' Goes through Schema rather than BaseSchema, so a query can be created even before the
        ''' schema has been built.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function
#End Region

#Region "Props"
        ''' <summary>
        ''' The key is read as a plain Integer with no null handling, because the column is declared
        ''' non-nullable.
        ''' </summary>
        <XmlAttribute("PK_SaldosIniciaisCentroCustos")> _
        Public Property PK_SaldosIniciaisCentroCustos() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_SaldosIniciaisCentroCustos)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_SaldosIniciaisCentroCustos, value)
            End Set
        End Property

        ''' <summary>
        ''' A null stored value is read back as 0, so 0 cannot tell a missing year from a stored 0;
        ''' use FK_AnoEconomicoHasValue for that. The setter always stores a value, never null.
        ''' </summary>
        <XmlAttribute("FK_AnoEconomico")> _
        Public Property FK_AnoEconomico() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If Not value.HasValue Then
                    Return 0
                Else
                    Return CInt(value.Value)
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_AnoEconomico, value)
            End Set
        End Property
        ''' <summary>
        ''' The getter is True when the column is not null. Setting it to False stores null. Setting
        ''' it to True stores 0 only when the column is currently null: a stored 7 stays 7, while a
        ''' null becomes 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_AnoEconomicoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_AnoEconomico)
                If Not value Then
                    SetColumnValue(Columns.FK_AnoEconomico, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.FK_AnoEconomico, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same null-to-0 reading as FK_AnoEconomico. Check FK_CentroCustosHasValue to tell a null
        ''' from a real 0.
        ''' </summary>
        <XmlAttribute("FK_CentroCustos")> _
        Public Property FK_CentroCustos() As Integer
            Get
                Dim value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos)
                If Not value.HasValue Then
                    Return 0
                Else
                    Return CInt(value.Value)
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_CentroCustos, value)
            End Set
        End Property
        ''' <summary>
        ''' False clears the column to null. True writes 0 only when the column is null and leaves
        ''' any existing value untouched.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_CentroCustosHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_CentroCustos)
                If Not value Then
                    SetColumnValue(Columns.FK_CentroCustos, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.FK_CentroCustos, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null Percentagem is returned as 0. The value is passed through as stored, with no
        ''' range or scaling applied.
        ''' </summary>
        <XmlAttribute("Percentagem")> _
        Public Property Percentagem() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem)
                If Not value.HasValue Then
                    Return 0
                Else
                    Return CDbl(value.Value)
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.Percentagem, value)
            End Set
        End Property
        ''' <summary>
        ''' True fills a null with 0 and keeps an existing value. False stores null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property PercentagemHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Percentagem)
                If Not value Then
                    SetColumnValue(Columns.Percentagem, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.Percentagem, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null ValorAtribuido is returned as 0. Check ValorAtribuidoHasValue when a real zero
        ''' must be told apart from a missing value.
        ''' </summary>
        <XmlAttribute("ValorAtribuido")> _
        Public Property ValorAtribuido() As Double
            Get
                Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido)
                If Not value.HasValue Then
                    Return 0
                Else
                    Return CDbl(value.Value)
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValorAtribuido, value)
            End Set
        End Property
        ''' <summary>
        ''' Same fill and clear rules as the other numeric HasValue properties, with 0 as the fill
        ''' value.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorAtribuidoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorAtribuido)
                If Not value Then
                    SetColumnValue(Columns.ValorAtribuido, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.ValorAtribuido, 0)
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A null CreatedOn is returned as a fixed fallback date rather than Nothing, so callers
        ''' comparing dates should check CreatedOnHasValue first.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                Dim value As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not value.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting this to True on a null column writes the same fixed fallback date that the
        ''' getter returns, so reading the value does not change after the fill.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Unlike the numeric and date properties, the string audit columns have no fallback and
        ''' return Nothing when the column is null.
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
        ''' Same fallback-date reading as CreatedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As Date
            Get
                Dim value As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not value.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False stores null. True writes the fallback date only when the column is null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                    End If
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

        ''' <summary>
        ''' Same fallback-date reading as CreatedOn. A null DeletedOn is reported as the fallback
        ''' date, not as Nothing.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                Dim value As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If Not value.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return value.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' False stores null. True writes the fallback date only when the column is currently null.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim val As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And (Not val.HasValue) Then
                        SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when the column is null, with no fallback.
        ''' </summary>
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

#Region "Insert and Update"
        ''' <summary>
        ''' Creates a record through the default constructor, so it is marked new and Save inserts
        ''' it. The key is left for the database to assign. Because every numeric and date argument
        ''' is a non-nullable value, those columns are always stored with a value here; only the
        ''' string columns can end up null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_AnoEconomico As Integer, ByVal varFK_CentroCustos As Integer, ByVal varPercentagem As Double, ByVal varValorAtribuido As Double, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            Dim item As M_SaldosIniciaisCentroCustos = New M_SaldosIniciaisCentroCustos()
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.FK_CentroCustos = varFK_CentroCustos
            item.Percentagem = varPercentagem
            item.ValorAtribuido = varValorAtribuido
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Takes the user name from the web request's identity when code runs inside a request,
            ' and otherwise from the thread's principal, then passes it to Save.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Does not load the row first. It fills a fresh record with the key and every column value
        ''' and then saves it as an existing row, so callers must pass the current values for any
        ''' column they mean to keep, including the Created fields.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_SaldosIniciaisCentroCustos As Integer, ByVal varFK_AnoEconomico As Integer, ByVal varFK_CentroCustos As Integer, ByVal varPercentagem As Double, ByVal varValorAtribuido As Double, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            Dim item As M_SaldosIniciaisCentroCustos = New M_SaldosIniciaisCentroCustos()
            item.PK_SaldosIniciaisCentroCustos = varPK_SaldosIniciaisCentroCustos
            item.FK_AnoEconomico = varFK_AnoEconomico
            item.FK_CentroCustos = varFK_CentroCustos
            item.Percentagem = varPercentagem
            item.ValorAtribuido = varValorAtribuido
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' The constructor marked the record new. Clearing the flag here makes Save update the
            ' row with the given key instead of inserting a new one.
            item.IsNew = False
            ' User name is resolved the same way as in Insert.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
#End Region

#Region "Typed Columns"
        ''' <summary>
        ''' Each typed column property returns Schema.Columns at a fixed index that matches the Add
        ''' order in GetTableSchema. For example, index 3 is Percentagem because it was the fourth
        ''' column added.
        ''' </summary>
        Public Shared ReadOnly Property PK_SaldosIniciaisCentroCustosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1, the second column added.
        ''' </summary>
        Public Shared ReadOnly Property FK_AnoEconomicoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        ''' <summary>
        ''' Index 2.
        ''' </summary>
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

        ''' <summary>
        ''' Index 4.
        ''' </summary>
        Public Shared ReadOnly Property ValorAtribuidoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        ''' <summary>
        ''' Index 5, the first of the audit columns.
        ''' </summary>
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

        ''' <summary>
        ''' Index 8.
        ''' </summary>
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

        ''' <summary>
        ''' Index 10, the last column added. Adding a column before it in GetTableSchema would make
        ''' this property return a different column.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property
#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' The shared strings serve as keys for GetColumnValue and SetColumnValue and must stay
        ''' equal to the ColumnName values set in GetTableSchema; renaming one side alone breaks
        ''' reads and writes for that column.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_SaldosIniciaisCentroCustos As String = "PK_SaldosIniciaisCentroCustos"
            Public Shared FK_AnoEconomico As String = "FK_AnoEconomico"
            Public Shared FK_CentroCustos As String = "FK_CentroCustos"
            Public Shared Percentagem As String = "Percentagem"
            Public Shared ValorAtribuido As String = "ValorAtribuido"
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
#End Region

#Region "TipoContrato"

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_TipoContrato class.
    ''' </summary>
    <Serializable()> _
    Public Class M_TipoContratoCollection
        Inherits ActiveList(Of M_TipoContrato, M_TipoContratoCollection)
        ''' <summary>
        ''' Filters the already loaded items in place and returns the same collection instance, not
        ''' a copy. An item is dropped when any where clause using the Equals comparison does not
        ''' match it. Clauses with any other comparison never remove an item.
        ''' </summary>
        Public Function Filter() As M_TipoContratoCollection
            ' Walks from the last index down to 0 so that removing an item only shifts positions
            ' already visited. Example: values 5, 2, 5 filtered for 5 are checked at indices 2, 1
            ' and 0; index 1 is removed, and index 0 is still visited, leaving two items.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_TipoContrato = Me(i)
                For Each Where As Where In Me.wheres
                    Dim remove As Boolean = False
                    ' Looks up the property by reflection using the clause's ColumnName. The
                    ' standard GetProperty lookup is case-sensitive, so the name must match the
                    ' property name exactly.
                    Dim p As PropertyInfo = item.GetType().GetProperty(Where.ColumnName)

                    If p.CanRead Then
                        Dim val As Object = p.GetValue(item, Nothing)
                        Select Case Where.Comparison
                            Case Comparison.Equals
                                ' Object.Equals compares both value and runtime type, so a stored
                                ' Integer 5 does not equal a clause value given as Long 5, and
                                ' that item is removed.
                                If Not Object.Equals(val, Where.ParameterValue) Then
                                    remove = True
                                End If
                            Case Else

                        End Select

                    End If

                    ' Removes the item itself rather than by index. Exiting the inner loop skips
                    ' the remaining clauses once the item is gone.
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' Returns Me so calls can be chained. The caller's own reference already reflects the
            ' removals.
            Return Me
        End Function

    End Class


End Namespace
#End Region
