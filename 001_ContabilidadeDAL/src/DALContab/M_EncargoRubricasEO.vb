' Maps one row of the dbo table M_EncargoRubricasEO, reached through the provider named
' SubSonicProviderContabilidade, onto a SubSonic ActiveRecord object. Every constructor first
' builds the shared table schema, once per type, and registers it with the provider, and only then
' applies defaults or loads a row. Properties read and write column values by the names held in
' the Columns structure. Nullable numeric and date columns are exposed as plain values with a
' fallback, each paired with a HasValue flag. Shared Insert and Update fill a fresh object and
' save it under the current web or thread user name. The Column accessors fetch schema columns by
' the position in which they were added.
Option Strict On
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' This is an ActiveRecord class which wraps the M_EncargoRubricasEO table.
''' </summary>
<Serializable> _
Public Class M_EncargoRubricasEO
    Inherits ActiveRecord(Of M_EncargoRubricasEO)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates an unsaved record. The schema must exist before SetDefaults runs, and MarkNew makes
    ''' a later Save insert a row instead of updating one.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Creates an unsaved record that takes database defaults through ForceDefaults when asked.
    ''' With False, neither ForceDefaults nor SetDefaults runs, so the columns start with no default
    ''' applied.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' The constructors that apply defaults reach SetDefaults through this method.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Builds the schema and applies defaults, then fills the object from the row whose primary key
    ''' equals keyID. Unlike the parameterless constructor, it does not call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Works like the key constructor but loads by the given column name and value. The name should
    ''' be one of those in Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the schema and its provider registration exist before
    ''' any column value is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema on first access, so shared members such as CreateQuery and the Column
    ''' accessors work before any instance has been created.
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

        ' This guard builds the schema and registers it with the provider only once for the type;
        ' later calls do nothing.
        If Not IsSchemaInitialized Then

            '		Schema initialization
            Dim schema As TableSchema.Table = New TableSchema.Table("M_EncargoRubricasEO", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added below in a fixed order, and that order is the index used by the
            ' Column accessors at the end of the class. Inserting or reordering a column here
            ' shifts every index after it.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            '		columns

            Dim colvarPKEncargoRubricasEO As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKEncargoRubricasEO.ColumnName = "PK_EncargoRubricasEO"
            colvarPKEncargoRubricasEO.DataType = DbType.Int32
            colvarPKEncargoRubricasEO.MaxLength = 0
            colvarPKEncargoRubricasEO.AutoIncrement = True
            colvarPKEncargoRubricasEO.IsNullable = False
            colvarPKEncargoRubricasEO.IsPrimaryKey = True
            colvarPKEncargoRubricasEO.IsForeignKey = False
            colvarPKEncargoRubricasEO.IsReadOnly = False

            schema.Columns.Add(colvarPKEncargoRubricasEO)

            ' Nullable integer. It is not flagged as a key here, so the schema carries no relation
            ' for it.
            Dim colvarFkEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEncargo.ColumnName = "Fk_Encargo"
            colvarFkEncargo.DataType = DbType.Int32
            colvarFkEncargo.MaxLength = 0
            colvarFkEncargo.AutoIncrement = False
            colvarFkEncargo.IsNullable = True
            colvarFkEncargo.IsPrimaryKey = False
            colvarFkEncargo.IsForeignKey = False
            colvarFkEncargo.IsReadOnly = False

            schema.Columns.Add(colvarFkEncargo)

            ' Atividade and Classificacao are nullable non-Unicode strings limited to 10 and 15
            ' characters.
            Dim colvarAtividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAtividade.ColumnName = "Atividade"
            colvarAtividade.DataType = DbType.AnsiString
            colvarAtividade.MaxLength = 10
            colvarAtividade.AutoIncrement = False
            colvarAtividade.IsNullable = True
            colvarAtividade.IsPrimaryKey = False
            colvarAtividade.IsForeignKey = False
            colvarAtividade.IsReadOnly = False

            schema.Columns.Add(colvarAtividade)

            Dim colvarClassificacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarClassificacao.ColumnName = "Classificacao"
            colvarClassificacao.DataType = DbType.AnsiString
            colvarClassificacao.MaxLength = 15
            colvarClassificacao.AutoIncrement = False
            colvarClassificacao.IsNullable = True
            colvarClassificacao.IsPrimaryKey = False
            colvarClassificacao.IsForeignKey = False
            colvarClassificacao.IsReadOnly = False

            schema.Columns.Add(colvarClassificacao)

            ' Nullable double, exposed below as Valor, which reads as 0 when the column is null.
            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            schema.Columns.Add(colvarValor)

            ' Audit columns follow in pairs for creation, modification and deletion. Each pair is
            ' a nullable date and a nullable non-Unicode string of up to 250 characters.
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


            ' Stored before registering, so the Schema property returns this table from here on.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoRubricasEO", schema)
        End If
    End Sub

    ''' <summary>
    ''' Starts a SubSonic query over this table. Going through Schema builds the schema if no
    ''' instance has done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"


    ''' <summary>
    ''' Primary key. Update sets it to choose which row gets rewritten.
    ''' </summary>
    <XmlAttribute("PK_EncargoRubricasEO")> _
    Public Property PK_EncargoRubricasEO() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_EncargoRubricasEO)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncargoRubricasEO, value)
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the column is null, so a stored 0 and a null look the same here; check
    ''' Fk_EncargoHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("Fk_Encargo")> _
    Public Property Fk_Encargo() As Integer
        Get
            Dim temp As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Fk_Encargo)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            ' Any integer written here, 0 included, makes Fk_EncargoHasValue report True.
            SetColumnValue(Columns.Fk_Encargo, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_EncargoHasValue() As Boolean
        Get
            ' Reads the raw nullable value, so it reports null even though Fk_Encargo itself would
            ' return 0.
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.[Fk_Encargo]) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes null. Setting True writes 0 only when the column is null and
            ' otherwise keeps the stored value. For example, a null column set to True becomes 0,
            ' while a stored 7 stays 7.
            Dim o As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.[Fk_Encargo])
            If Not value Then
                SetColumnValue(Columns.[Fk_Encargo], Nothing)
            ElseIf value And o Is Nothing Then
                SetColumnValue(Columns.[Fk_Encargo], 0)
            End If
        End Set
    End Property


    <XmlAttribute("Atividade")> _
    Public Property Atividade() As String
        Get
            Return GetColumnValue(Of String)(Columns.Atividade)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Atividade, value)
        End Set
    End Property

    <XmlAttribute("Classificacao")> _
    Public Property Classificacao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Classificacao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Classificacao, value)
        End Set
    End Property

    ''' <summary>
    ''' A null reads as 0, as with Fk_Encargo, and ValorHasValue tells a stored 0 from a null.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            Dim temp As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to null. True turns a null into 0 and leaves any other value
            ' unchanged; a stored 12.5, for example, stays 12.5.
            Dim o As System.Nullable(Of Double) = GetColumnValue(Of System.Nullable(Of Double))(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And o Is Nothing Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property


    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as 1 January 1900. Without CreatedOnHasValue, a caller cannot tell
            ' that fallback from a date actually stored as 1 January 1900.
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[CreatedOn]) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores null. True on a null column stores 1 January 1900, the same fallback
            ' the getter returns, and keeps any existing date.
            Dim o As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[CreatedOn])
            If Not value Then
                SetColumnValue(Columns.[CreatedOn], Nothing)
            ElseIf value And o Is Nothing Then
                SetColumnValue(Columns.[CreatedOn], New DateTime(1900, 1, 1))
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
            ' A null reads as 1 January 1900, as with CreatedOn.
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[ModifiedOn]) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Follows the same rule as CreatedOnHasValue: False writes null, and True fills a null
            ' with 1 January 1900.
            Dim o As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[ModifiedOn])
            If Not value Then
                SetColumnValue(Columns.[ModifiedOn], Nothing)
            ElseIf value And o Is Nothing Then
                SetColumnValue(Columns.[ModifiedOn], New DateTime(1900, 1, 1))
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
            ' A null reads as 1 January 1900, as with CreatedOn.
            Dim temp As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If temp.HasValue Then
                Return temp.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[DeletedOn]) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null. True fills a null with 1 January 1900 and keeps any existing
            ' date.
            Dim o As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.[DeletedOn])
            If Not value Then
                SetColumnValue(Columns.[DeletedOn], Nothing)
            ElseIf value And o Is Nothing Then
                SetColumnValue(Columns.[DeletedOn], New DateTime(1900, 1, 1))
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

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFk_Encargo As Integer, ByVal varAtividade As String, ByVal varClassificacao As String, ByVal varValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' A new object is marked new, so the Save below inserts a row. Every argument is assigned
        ' directly, so the nullable numeric and date columns always receive a value here, never
        ' null. To store a null Fk_Encargo, Valor or date, use the HasValue properties on an
        ' instance instead.
        Dim item As New M_EncargoRubricasEO()

        item.Fk_Encargo = varFk_Encargo

        item.Atividade = varAtividade

        item.Classificacao = varClassificacao

        item.Valor = varValor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' The user name passed to Save comes from the web request when one is running, and
        ' otherwise from the principal on the current thread.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncargoRubricasEO As Integer, ByVal varFk_Encargo As Integer, ByVal varAtividade As String, ByVal varClassificacao As String, ByVal varValor As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a fresh object instead of loading the row. Every column, the audit fields
        ' included, is overwritten with the arguments, and none of them can be written as null.
        Dim item As New M_EncargoRubricasEO()

        item.PK_EncargoRubricasEO = varPK_EncargoRubricasEO

        item.Fk_Encargo = varFk_Encargo

        item.Atividade = varAtividade

        item.Classificacao = varClassificacao

        item.Valor = varValor

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.DeletedOn = varDeletedOn

        item.DeletedBy = varDeletedBy

        ' Clearing IsNew makes Save update the row whose key is varPK_EncargoRubricasEO. Without
        ' it, the MarkNew from the constructor would cause an insert.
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
    ''' The properties above use these column names as keys, so each one must match a ColumnName in
    ''' the schema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic structure needs at least one instance member, and this field supplies it.
        ''' </summary>
        Dim x As Integer

        Public Shared PK_EncargoRubricasEO As String = "PK_EncargoRubricasEO"
        Public Shared Fk_Encargo As String = "Fk_Encargo"
        Public Shared Atividade As String = "Atividade"
        Public Shared Classificacao As String = "Classificacao"
        Public Shared Valor As String = "Valor"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure
#End Region

#Region "Columns Schema"
    ''' <summary>
    ''' Indexes 0 to 10 follow the order of the Columns.Add calls in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_EncargoRubricasEOColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_EncargoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property ClassificacaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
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

#End Region
End Class
End Namespace
