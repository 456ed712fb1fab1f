' Maps the dbo table M_AtasFicheiros to a SubSonic active record. It has a shared schema built
' once and registered with the SubSonicProviderContabilidade provider, typed properties that read
' and write column values by name, and shared Insert and Update helpers for data-source binding.
' Every constructor first makes sure the schema exists, then either marks the record new or loads
' it from the database. The Columns names, the ColumnName strings in the schema and the index
' numbers in the typed column accessors must stay in step, because each part finds columns in its
' own way.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Controller class for M_AtasFicheiros
''' </summary>
<Serializable()> _
Public Class M_AtasFicheiros
    Inherits ActiveRecord(Of M_AtasFicheiros)

#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Creates an unsaved record with the code defaults from SetDefaults applied; MarkNew makes a
    ''' later Save issue an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Creates an unsaved record without calling SetDefaults; when useDatabaseDefaults is True,
    ''' ForceDefaults supplies the defaults instead.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Applies defaults and then loads the row whose primary key equals keyID, so loaded values
    ''' replace the defaults.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where the column named columnName equals columnValue; pass one of the Columns
    ''' names so it matches a schema column.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Runs at the start of every constructor so the shared schema exists before any column value
    ''' is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Builds the schema on first access, so shared callers such as CreateQuery and the typed
    ''' column accessors work even before any instance has been created.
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
    ''' The IsSchemaInitialized guard means repeated calls from constructors and from Schema neither
    ''' rebuild the schema nor register it again.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_AtasFicheiros", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPK_AtasFicheiros As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPK_AtasFicheiros.ColumnName = "PK_AtasFicheiros"
            colvarPK_AtasFicheiros.DataType = DbType.Int32
            colvarPK_AtasFicheiros.MaxLength = 0
            ' AutoIncrement together with IsPrimaryKey marks this as the key the database
            ' generates, so Insert never assigns it.
            colvarPK_AtasFicheiros.AutoIncrement = True
            colvarPK_AtasFicheiros.IsNullable = False
            colvarPK_AtasFicheiros.IsPrimaryKey = True
            colvarPK_AtasFicheiros.IsForeignKey = False
            colvarPK_AtasFicheiros.IsReadOnly = False
            schema.Columns.Add(colvarPK_AtasFicheiros)

            Dim colvarFK_FicheirosAtas As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_FicheirosAtas.ColumnName = "FK_FicheirosAtas"
            colvarFK_FicheirosAtas.DataType = DbType.Int32
            colvarFK_FicheirosAtas.MaxLength = 0
            colvarFK_FicheirosAtas.AutoIncrement = False
            ' Both foreign-key columns are nullable, which is why their properties have a HasValue
            ' companion; IsForeignKey stays False, so no relation is declared in this schema.
            colvarFK_FicheirosAtas.IsNullable = True
            colvarFK_FicheirosAtas.IsPrimaryKey = False
            colvarFK_FicheirosAtas.IsForeignKey = False
            colvarFK_FicheirosAtas.IsReadOnly = False
            schema.Columns.Add(colvarFK_FicheirosAtas)

            Dim colvarFK_Ata As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFK_Ata.ColumnName = "FK_Ata"
            colvarFK_Ata.DataType = DbType.Int32
            colvarFK_Ata.MaxLength = 0
            colvarFK_Ata.AutoIncrement = False
            colvarFK_Ata.IsNullable = True
            colvarFK_Ata.IsPrimaryKey = False
            colvarFK_Ata.IsForeignKey = False
            colvarFK_Ata.IsReadOnly = False
            schema.Columns.Add(colvarFK_Ata)

            ' The three date columns and the three name columns are all nullable; dates use
            ' DbType.DateTime and names are AnsiString with a limit of 250 characters.
            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.[DateTime]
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
            colvarModifiedOn.DataType = DbType.[DateTime]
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
            colvarDeletedOn.DataType = DbType.[DateTime]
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

            ' BaseSchema is set before the provider registration, and Schema decides whether to
            ' build by checking BaseSchema for Nothing.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AtasFicheiros", schema)
        End If
    End Sub

#End Region

#Region " Public Query Accessor "

    ''' <summary>
    ''' Returns a new SubSonic Query over this table's schema, building the schema first when
    ''' needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Columns Struct "

    ''' <summary>
    ''' Holds the column names as shared strings that the property accessors pass to GetColumnValue
    ''' and SetColumnValue; each must equal a ColumnName in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        Public x As Integer
        ''' <summary>
        ''' PK_AtasFicheiros
        ''' </summary>
        Public Shared PK_AtasFicheiros As String = "PK_AtasFicheiros"
        ''' <summary>
        ''' FK_FicheirosAtas
        ''' </summary>
        Public Shared FK_FicheirosAtas As String = "FK_FicheirosAtas"
        ''' <summary>
        ''' FK_Ata
        ''' </summary>
        Public Shared FK_Ata As String = "FK_Ata"
        ''' <summary>
        ''' CreatedOn
        ''' </summary>
        Public Shared CreatedOn As String = "CreatedOn"
        ''' <summary>
        ''' CreatedBy
        ''' </summary>
        Public Shared CreatedBy As String = "CreatedBy"
        ''' <summary>
        ''' ModifiedOn
        ''' </summary>
        Public Shared ModifiedOn As String = "ModifiedOn"
        ''' <summary>
        ''' ModifiedBy
        ''' </summary>
        Public Shared ModifiedBy As String = "ModifiedBy"
        ''' <summary>
        ''' DeletedOn
        ''' </summary>
        Public Shared DeletedOn As String = "DeletedOn"
        ''' <summary>
        ''' DeletedBy
        ''' </summary>
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure

#End Region

#Region " Properties "

    <XmlAttribute("PK_AtasFicheiros")> _
    Public Property PK_AtasFicheiros As Integer
        Get
            ' The primary key is not nullable, so it is read directly as Integer with no null
            ' check.
            Return GetColumnValue(Of Integer)(Columns.PK_AtasFicheiros)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_AtasFicheiros, value)
        End Set
    End Property

    <XmlAttribute("FK_FicheirosAtas")> _
    Public Property FK_FicheirosAtas As Integer
        Get
            ' Reads the column as nullable and returns 0 when it is null, so a stored 0 and a null
            ' both read as 0; use FK_FicheirosAtasHasValue to tell them apart.
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FicheirosAtas)
            Return If(colValue Is Nothing, 0, colValue)
        End Get
        Set(value As Integer)
            ' Always stores the integer, so assigning 0 writes 0, not null; clear the column
            ' through FK_FicheirosAtasHasValue instead.
            SetColumnValue(Columns.FK_FicheirosAtas, value)
        End Set
    End Property
    ''' <summary>
    ''' Reports whether the column is non-null. Setting False stores null; setting True stores 0
    ''' only when the column is null now, and otherwise keeps the existing value, so 17 stays 17.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FicheirosAtasHasValue As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FicheirosAtas) Is Nothing)
        End Get
        Set(value As Boolean)
            Dim curColumnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_FicheirosAtas)
            If Not value Then
                SetColumnValue(Columns.FK_FicheirosAtas, Nothing)
            Else
                If value And curColumnValue Is Nothing Then
                    SetColumnValue(Columns.FK_FicheirosAtas, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("FK_Ata")> _
    Public Property FK_Ata As Integer
        Get
            ' Uses the same null-to-0 mapping as FK_FicheirosAtas, so a null FK_Ata reads as 0.
            Dim colValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ata)
            Return If(colValue Is Nothing, 0, colValue)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Ata, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False makes FK_Ata null; setting True writes 0 into a null column and leaves a set
    ''' column unchanged.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AtaHasValue As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ata) Is Nothing)
        End Get
        Set(value As Boolean)
            Dim curColumnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Ata)
            If Not value Then
                SetColumnValue(Columns.FK_Ata, Nothing)
            Else
                If value And curColumnValue Is Nothing Then
                    SetColumnValue(Columns.FK_Ata, 0)
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As Date
        Get
            ' A null CreatedOn reads as 1 January 1900, so that date can't be told apart from null
            ' except through CreatedOnHasValue.
            Dim colValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            Return If(colValue Is Nothing, New Date(1900, 1, 1), colValue)
        End Get
        Set(value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting True on a null CreatedOn stores 1 January 1900, the same value the getter reports
    ''' for null; setting False stores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) Is Nothing)
        End Get
        Set(value As Boolean)
            Dim curColumnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            Else
                If value And curColumnValue Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            ' Unlike the integer and date columns, no default replaces a null here; the value from
            ' GetColumnValue is returned as is.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As Date
        Get
            ' A null ModifiedOn reads as 1 January 1900, by the same rule as CreatedOn.
            Dim colValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            Return If(colValue Is Nothing, New Date(1900, 1, 1), colValue)
        End Get
        Set(value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as CreatedOnHasValue, using ModifiedOn.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) Is Nothing)
        End Get
        Set(value As Boolean)
            Dim curColumnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            Else
                If value And curColumnValue Is Nothing Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As Date
        Get
            ' A null DeletedOn also reads as 1 January 1900; check DeletedOnHasValue, not the
            ' date, to find out whether the row has a deletion date.
            Dim colValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            Return If(colValue Is Nothing, New Date(1900, 1, 1), colValue)
        End Get
        Set(value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    ''' <summary>
    ''' Setting False makes DeletedOn null; setting True fills a null DeletedOn with 1 January 1900
    ''' and leaves a set value alone.
    ''' </summary>
    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            Return Not (GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) Is Nothing)
        End Get
        Set(value As Boolean)
            Dim curColumnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            Else
                If value And curColumnValue Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                End If
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region " ObjectDataSource support "

    ''' <summary>
    ''' Creates and saves a new row from the arguments, leaving the key to the database. Because the
    ''' typed setters store every argument, the integer and date columns can't be saved as null
    ''' through this method.
    ''' </summary>
    Public Shared Sub Insert(varFK_FicheirosAtas As Integer, varFK_Ata As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
        Dim item As M_AtasFicheiros = New M_AtasFicheiros()
        item.FK_FicheirosAtas = varFK_FicheirosAtas
        item.FK_Ata = varFK_Ata
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request, Save gets the request user's name; outside one, it gets the name
        ' of the current thread principal. Either branch needs a user or principal with an
        ' Identity.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes the arguments onto an existing row identified by varPK_AtasFicheiros without loading
    ''' it first, so every column is set from the arguments, including the created and deleted
    ''' fields.
    ''' </summary>
    Public Shared Sub Update(varPK_AtasFicheiros As Integer, varFK_FicheirosAtas As Integer, varFK_Ata As Integer, varCreatedOn As Date, varCreatedBy As String, varModifiedOn As Date, varModifiedBy As String, varDeletedOn As Date, varDeletedBy As String)
        Dim item As M_AtasFicheiros = New M_AtasFicheiros()
        item.PK_AtasFicheiros = varPK_AtasFicheiros
        item.FK_FicheirosAtas = varFK_FicheirosAtas
        item.FK_Ata = varFK_Ata
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew makes Save issue an update for the given key instead of an insert;
        ' without it a new row would be created.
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
    ''' Index 0 relies on PK_AtasFicheiros being added first in GetTableSchema; each accessor below
    ''' uses the position that matches the Add order, 0 to 8.
    ''' </summary>
    Public Shared ReadOnly Property PK_AtasFicheirosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_FicheirosAtasColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' DeletedBy is the ninth and last column added, hence index 8.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

#End Region

End Class
End Namespace
