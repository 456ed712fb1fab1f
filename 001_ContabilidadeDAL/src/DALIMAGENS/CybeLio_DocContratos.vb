' Maps rows of the dbo.CybeLio_DocContratos table onto a SubSonic ActiveRecord. The table schema
' is built once and registered with the "SubSonicProviderImagens" provider. Every constructor, the
' Schema property and CreateQuery go through SetSQLProps, so the schema exists before any column
' is read or written. Instance properties get and set column values by the names held in the
' Columns structure. Null integer and date columns read as 0 or 1 January 1900, and paired
' HasValue properties test or set the null. The shared Insert and Update methods fill a fresh
' instance from their arguments and save it under the web request's user name, or the thread
' principal's name outside a request.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALIMAGENS
''' <summary>
''' Table: CybeLio_DocContratos
''' Primary Key: PK_DocContratos
''' </summary>
<Serializable()> _
Public Class CybeLio_DocContratos
    Inherits ActiveRecord(Of CybeLio_DocContratos)

    ''' <summary>
    ''' Creates an unsaved record with the values from SetDefaults; MarkNew flags it as new, so a
    ''' later Save inserts a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults() : MarkNew()
    End Sub
    ''' <summary>
    ''' True applies ForceDefaults; False applies neither ForceDefaults nor SetDefaults. Either way
    ''' the record is marked new.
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
    ''' Loads the row whose PK_DocContratos equals keyID. Defaults are set before the load, so
    ''' loaded values overwrite them.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults() : LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column to a value; pass a name from the Columns structure as
    ''' columnName.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps() : InitSetDefaults() : LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called first by every constructor and by Schema. GetTableSchema returns at once when the
    ''' schema is already initialized, so repeated calls do no work.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub
    ''' <summary>
    ''' Shared entry point for CreateQuery and the typed column accessors. It builds the schema on
    ''' demand, so static queries work before any record has been constructed.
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
    ''' Builds the column list for dbo.CybeLio_DocContratos on the "SubSonicProviderImagens"
    ''' connection. The order columns are added in is their index, from 0 to 10. The typed column
    ''' properties read them by those indexes, so inserting or reordering a column here would break
    ''' them.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' Guards the build so the table is described and registered with the provider once per
        ' type, not on every construction.
        If (Not IsSchemaInitialized) Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("CybeLio_DocContratos", TableType.Table, DataService.GetInstance("SubSonicProviderImagens"))
            schemaTable.Columns = New TableSchema.TableColumnCollection
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPKDocContratos As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPKDocContratos.ColumnName = "PK_DocContratos"
            colvarPKDocContratos.DataType = DbType.Int32
            colvarPKDocContratos.MaxLength = 0
            ' Marks the key as generated by the database. For that reason Insert leaves
            ' PK_DocContratos unset, while Update must supply it to target an existing row.
            colvarPKDocContratos.AutoIncrement = True
            colvarPKDocContratos.IsNullable = False
            colvarPKDocContratos.IsPrimaryKey = True
            colvarPKDocContratos.IsForeignKey = False
            colvarPKDocContratos.IsReadOnly = False
            schemaTable.Columns.Add(colvarPKDocContratos)

            Dim colvarFkContrato As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFkContrato.ColumnName = "Fk_Contrato"
            colvarFkContrato.DataType = DbType.Int32
            colvarFkContrato.MaxLength = 0
            colvarFkContrato.AutoIncrement = False
            ' The column can be null, but the typed Fk_Contrato property reads null as 0;
            ' Fk_ContratoHasValue tells the two apart.
            colvarFkContrato.IsNullable = True
            colvarFkContrato.IsPrimaryKey = False
            colvarFkContrato.IsForeignKey = False
            colvarFkContrato.IsReadOnly = False
            schemaTable.Columns.Add(colvarFkContrato)

            Dim colvarDocumento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDocumento.ColumnName = "Documento"
            colvarDocumento.DataType = DbType.Binary
            ' 2147483647 is Int32.MaxValue, so the binary column has no practical length limit in
            ' the schema.
            colvarDocumento.MaxLength = 2147483647
            colvarDocumento.AutoIncrement = False
            colvarDocumento.IsNullable = True
            colvarDocumento.IsPrimaryKey = False
            colvarDocumento.IsForeignKey = False
            colvarDocumento.IsReadOnly = False
            schemaTable.Columns.Add(colvarDocumento)

            Dim colvarNomeFicheiro As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarNomeFicheiro.ColumnName = "NomeFicheiro"
            ' DbType.AnsiString is a non-Unicode variable-length string type, here with 255
            ' characters.
            colvarNomeFicheiro.DataType = DbType.AnsiString
            colvarNomeFicheiro.MaxLength = 255
            colvarNomeFicheiro.AutoIncrement = False
            colvarNomeFicheiro.IsNullable = True
            colvarNomeFicheiro.IsPrimaryKey = False
            colvarNomeFicheiro.IsForeignKey = False
            colvarNomeFicheiro.IsReadOnly = False
            schemaTable.Columns.Add(colvarNomeFicheiro)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 255
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schemaTable.Columns.Add(colvarDescricao)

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
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' Stored as the shared schema; from now on the Schema property returns this object
            ' instead of calling SetSQLProps.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderImagens").AddSchema("CybeLio_DocContratos", schemaTable)
        End If
    End Sub

#Region "Schema Accessor"
    ''' <summary>
    ''' Starts a SubSonic Query over this table. It goes through Schema, so the schema is built
    ''' first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"

    ''' <summary>
    ''' Each XmlAttribute makes the column serialize as an attribute of the record's XML element,
    ''' named after the column.
    ''' </summary>
    <XmlAttribute("PK_DocContratos")> _
    Public Property PK_DocContratos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DocContratos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DocContratos, value)
        End Set
    End Property

    <XmlAttribute("Fk_Contrato")> _
    Public Property Fk_Contrato() As Integer
        Get
            ' A null Fk_Contrato reads as 0, so this getter cannot tell null from a stored 0.
            ' Example: for a row with Fk_Contrato NULL this returns 0 and Fk_ContratoHasValue
            ' returns False.
            Dim varResult As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Contrato)

            If (Not varResult.HasValue) Then
                Return 0
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As Integer)
            ' Always stores a value, so assigning even 0 makes the column non-null.
            SetColumnValue(Columns.Fk_Contrato, value)
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this helper out of the XML output; it only reports whether Fk_Contrato is
    ''' null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_ContratoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Contrato).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False writes null. True writes 0 only when the column is currently null and leaves
            ' an existing value alone. Example: a column holding 7 stays 7 after True, while a
            ' null column becomes 0.
            Dim current As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Contrato)

            If (value = False) Then
                SetColumnValue(Columns.Fk_Contrato, Nothing)
            ElseIf ((value = True) _
                        And (Not current.HasValue)) Then
                SetColumnValue(Columns.Fk_Contrato, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' As an XML attribute, XmlSerializer writes the byte array as base64 text.
    ''' </summary>
    <XmlAttribute("Documento")> _
    Public Property Documento() As Byte()
        Get
            Return GetColumnValue(Of Byte())(Columns.Documento)
        End Get
        Set(ByVal value As Byte())
            SetColumnValue(Columns.Documento, value)
        End Set
    End Property

    ''' <summary>
    ''' The schema allows 255 characters; this property does not check or trim the length.
    ''' </summary>
    <XmlAttribute("NomeFicheiro")> _
    Public Property NomeFicheiro() As String
        Get
            Return GetColumnValue(Of String)(Columns.NomeFicheiro)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.NomeFicheiro, value)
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

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as 1 January 1900. CreatedOnHasValue also writes that same date
            ' when set to True, so a 1900-01-01 result can mean null or a stored date. Use
            ' CreatedOnHasValue to tell them apart.
            Dim varResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

            If (Not varResult.HasValue) Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as Fk_ContratoHasValue. False writes null, and True writes 1 January 1900
            ' only when the column is currently null.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)

            If (value = False) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf ((value = True) _
                        And (Not current.HasValue)) Then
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
            ' Same null-to-1900 mapping as CreatedOn; use ModifiedOnHasValue to tell a real
            ' 1900-01-01 from null.
            Dim varResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

            If (Not varResult.HasValue) Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears ModifiedOn to null. True fills in 1 January 1900 only if it is null.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)

            If (value = False) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf ((value = True) _
                        And (Not current.HasValue)) Then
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
            ' Same null-to-1900 mapping as CreatedOn; use DeletedOnHasValue to detect a null
            ' DeletedOn.
            Dim varResult As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)

            If (Not varResult.HasValue) Then
                Return New DateTime(1900, 1, 1)
            Else
                Return varResult.Value
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False clears DeletedOn to null. True fills in 1 January 1900 only if it is null.
            Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)

            If (value = False) Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf ((value = True) _
                        And (Not current.HasValue)) Then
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

#Region "Aggregate Properties"
#End Region

#Region "Methods"

    ''' <summary>
    ''' Creates and saves a new row from the arguments. The date parameters are non-nullable
    ''' DateTime and Fk_Contrato is an Integer, so this method always writes them as values and
    ''' never as null. To leave one null, build an instance and set the matching HasValue property
    ''' to False.
    ''' </summary>
    Public Shared Sub Insert(ByVal varFk_Contrato As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New CybeLio_DocContratos()

        item.Fk_Contrato = varFk_Contrato
        item.Documento = varDocumento
        item.NomeFicheiro = varNomeFicheiro
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Save receives the current request's user name when an HttpContext exists and the thread
        ' principal's name otherwise, so the same call works both inside and outside ASP.NET.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes all ten non-key columns of the row with the given PK_DocContratos straight from the
    ''' arguments, without loading the row first. As with Insert, dates and Fk_Contrato cannot be
    ''' set to null this way.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DocContratos As Integer, ByVal varFk_Contrato As Integer, ByVal varDocumento As Byte(), ByVal varNomeFicheiro As String, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        Dim item As New CybeLio_DocContratos()

        item.PK_DocContratos = varPK_DocContratos
        item.Fk_Contrato = varFk_Contrato
        item.Documento = varDocumento
        item.NomeFicheiro = varNomeFicheiro
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The constructor called MarkNew, so IsNew must be cleared here. Otherwise Save would
        ' insert a new row instead of updating the one keyed by PK_DocContratos.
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
    ''' Each accessor goes through Schema, so it works before any instance exists; use these column
    ''' objects when building conditions on a CreateQuery result.
    ''' </summary>
    Public Shared ReadOnly Property PK_DocContratosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Fk_ContratoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DocumentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeFicheiroColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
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

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as shared strings. The instance properties pass these to
    ''' GetColumnValue and SetColumnValue, so each must equal the ColumnName given in
    ''' GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A VB Structure must declare at least one instance member, and the Shared fields below do
        ''' not count toward that.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_DocContratos As String = "PK_DocContratos"
        Public Shared Fk_Contrato As String = "Fk_Contrato"
        Public Shared Documento As String = "Documento"
        Public Shared NomeFicheiro As String = "NomeFicheiro"
        Public Shared Descricao As String = "Descricao"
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
