' Maps the D_ExportacaoIGEFE table of the "SubSonicProviderContabilidade" provider onto SubSonic
' active-record objects, and supplies a list type that can prune loaded rows in memory. The record
' class builds its table schema once, on first construction or first Schema access, and shares it
' through BaseSchema. The Columns name strings and the positional typed-column accessors both
' depend on the column order set there. Nullable columns surface as plain Integer or Date with a
' fallback value, plus a companion HasValue property that tells a real value from NULL. The shared
' Insert and Update methods fill a fresh record and save it under the current web or thread
' identity.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
'''<summary>
''' Controller class for D_ExportacaoIGEFE
''' </summary>
<Serializable()> _
Public Class D_ExportacaoIGEFECollection
    Inherits ActiveList(Of D_ExportacaoIGEFE, D_ExportacaoIGEFECollection)

#Region "Contructores"
#End Region

#Region "Métodos Adicionados"

    ''' <summary>
    ''' Prunes the already loaded list in place against the collection's wheres, keeping only items
    ''' whose named property equals each Equals condition's ParameterValue. It runs no query and
    ''' returns the same instance, so it can be chained after a load. Example: with a single where
    ''' Mes = 3 and items whose Mes values are 3, 4 and 3, the middle item is removed and two
    ''' remain.
    ''' </summary>
    Public Function Filter() As D_ExportacaoIGEFECollection
        Dim count As Integer = Me.Count - 1
        Dim item As D_ExportacaoIGEFE


        ' Walks from the last index down to 0, so removing an item never shifts the positions
        ' still to be visited. With Count 3 it visits indexes 2, 1 and 0, and with Count 0 the
        ' loop body never runs.
        For i As Integer = count To 0 Step -1
            item = Me(i)

            ' Loop over the Where's
            For Each w As Where In wheres
                ' Despite its name, match becomes True when the item fails the condition, and True
                ' means the item is dropped.
                Dim match As Boolean = False

                ' Skip loop if column is not readable
                Dim p As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                ' The where's ColumnName is looked up as a property name on the item, so it has to
                ' match a public property such as Ano or Mes, not just a database column.
                If p.CanRead Then
                    Dim value As Object = p.GetValue(item, Nothing)

                    ' Check the comparison type
                    Select Case w.Comparison
                        ' Only Equals is evaluated; a where with any other comparison leaves match
                        ' False and never removes an item.
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed property value with ParameterValue,
                            ' so the types must line up: an Integer property compared with a Long
                            ' parameter counts as not equal, and the item is removed.
                            If Not Object.Equals(value, w.ParameterValue) Then
                                match = True
                            End If
                    End Select

                    ' After one failed condition the item is gone, so Exit For stops it from being
                    ' tested or removed again by the remaining wheres.
                    If match Then
                        Me.Remove(item)
                        Exit For
                    End If
                End If
            Next
        Next

        Return Me
    End Function

#End Region

End Class

'''<summary>
''' This is an ActiveRecord class which wraps the D_ExportacaoIGEFE table.
'''</summary>
<Serializable()> _
Partial Public Class D_ExportacaoIGEFE
    Inherits ActiveRecord(Of D_ExportacaoIGEFE)

#Region "Constructors"

    ''' <summary>
    ''' A blank record: the schema is ensured first so that the defaults and the new-record flag
    ''' have column definitions to work with.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False, no default values are applied at all, not even the ones
    ''' the parameterless constructor sets.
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
    ''' Loads an existing row by primary key value after the defaults are set, so whatever the load
    ''' returns replaces those defaults.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row where columnName equals columnValue; columnName should be one of the Columns
    ''' name strings.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor runs this first, so the shared schema exists before any column value is
    ''' read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema lazily, so shared helpers such as CreateQuery and the typed-column
    ''' accessors work before any instance is created.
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
    ''' Registers the schema once per type. The order of the Columns.Add calls fixes the indexes 0
    ''' to 10 used by the typed-column properties, so a column inserted or moved here also has to
    ''' move there.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        ' The guard keeps repeated constructor calls from rebuilding the schema and registering it
        ' with the provider again.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_ExportacaoIGEFE", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns

            Dim colvarPK_ExportacaoIGEFE As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarPK_ExportacaoIGEFE.ColumnName = "PK_ExportacaoIGEFE"
            colvarPK_ExportacaoIGEFE.DataType = DbType.Int32
            colvarPK_ExportacaoIGEFE.MaxLength = 0
            ' The primary key is identity-generated by the database, so new records do not need
            ' PK_ExportacaoIGEFE set before saving.
            colvarPK_ExportacaoIGEFE.AutoIncrement = True
            colvarPK_ExportacaoIGEFE.IsNullable = False
            colvarPK_ExportacaoIGEFE.IsPrimaryKey = True
            colvarPK_ExportacaoIGEFE.IsForeignKey = False
            colvarPK_ExportacaoIGEFE.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_ExportacaoIGEFE)

            ' FK_Escola is declared nullable and is not marked as a foreign key in this schema, so
            ' nothing here ties it to another table.
            Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarAno.ColumnName = "Ano"
            colvarAno.DataType = DbType.Int32
            colvarAno.MaxLength = 0
            colvarAno.AutoIncrement = False
            colvarAno.IsNullable = True
            colvarAno.IsPrimaryKey = False
            colvarAno.IsForeignKey = False
            colvarAno.IsReadOnly = False
            schemaTable.Columns.Add(colvarAno)

            Dim colvarMes As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarMes.ColumnName = "Mes"
            colvarMes.DataType = DbType.Int32
            colvarMes.MaxLength = 0
            colvarMes.AutoIncrement = False
            colvarMes.IsNullable = True
            colvarMes.IsPrimaryKey = False
            colvarMes.IsForeignKey = False
            colvarMes.IsReadOnly = False
            schemaTable.Columns.Add(colvarMes)

            Dim colvarCodigoEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
            colvarCodigoEscolaAgrupamento.ColumnName = "CodigoEscolaAgrupamento"
            ' AnsiString maps to a non-Unicode column limited to 50 characters.
            colvarCodigoEscolaAgrupamento.DataType = DbType.AnsiString
            colvarCodigoEscolaAgrupamento.MaxLength = 50
            colvarCodigoEscolaAgrupamento.AutoIncrement = False
            colvarCodigoEscolaAgrupamento.IsNullable = True
            colvarCodigoEscolaAgrupamento.IsPrimaryKey = False
            colvarCodigoEscolaAgrupamento.IsForeignKey = False
            colvarCodigoEscolaAgrupamento.IsReadOnly = False
            schemaTable.Columns.Add(colvarCodigoEscolaAgrupamento)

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

            ' BaseSchema is assigned before the provider registration, so Schema can return it
            ' even if the registration that follows throws.
            BaseSchema = schemaTable
            ' Tell the provider what tables were created.
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ExportacaoIGEFE", schemaTable)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Starts a query over this table's schema; reaching it through Schema builds the schema first
    ''' if no record has been created yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' The key is not nullable, so it is read straight as Integer with no HasValue companion.
    ''' </summary>
    <XmlAttribute("PK_ExportacaoIGEFE")> _
    Public Property PK_ExportacaoIGEFE() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ExportacaoIGEFE)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ExportacaoIGEFE, value)
        End Set
    End Property

    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            ' A NULL FK_Escola reads back as 0, so 0 cannot be told apart from NULL here;
            ' FK_EscolaHasValue makes that distinction.
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property
    ''' <summary>
    ''' XmlIgnore keeps this helper out of XML serialization, so only the real column attributes are
    ''' written.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
            ' Setting False stores NULL. Setting True fills in 0 only when the column is NULL and
            ' leaves any existing value untouched, so a stored 7 stays 7.
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Ano")> _
    Public Property Ano() As Integer
        Get
            ' Same NULL handling as FK_Escola: a NULL Ano reads as 0.
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Ano, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Ano).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rules as FK_EscolaHasValue: False stores NULL, and True stores 0 only when the
            ' column is NULL.
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
            If Not value Then
                SetColumnValue(Columns.Ano, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                SetColumnValue(Columns.Ano, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Mes")> _
    Public Property Mes() As Integer
        Get
            ' A NULL Mes reads as 0, which no real month value would hold, so callers may treat 0
            ' as unset.
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not columnValue.HasValue Then
                Return 0
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.Mes, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property MesHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.Mes).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL, and True stores 0 only when Mes is currently NULL.
            Dim columnValue As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Mes)
            If Not value Then
                SetColumnValue(Columns.Mes, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                SetColumnValue(Columns.Mes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CodigoEscolaAgrupamento")> _
    Public Property CodigoEscolaAgrupamento() As String
        Get
            ' String columns need no HasValue pair, because a NULL column reads back as Nothing.
            Return GetColumnValue(Of String)(Columns.CodigoEscolaAgrupamento)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CodigoEscolaAgrupamento, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As Date
        Get
            ' A NULL CreatedOn reads back as 1 January 1900 instead of Date.MinValue, and the
            ' HasValue setter uses the same fallback date.
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not columnValue.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                ' Marking CreatedOn as having a value, while it is NULL, stores the same 1900
                ' fallback date that the getter would report.
                SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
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
    Public Property ModifiedOn() As Date
        Get
            ' Same fallback as CreatedOn: a NULL ModifiedOn reads as 1 January 1900.
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not columnValue.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL, and True stores the 1900 fallback date only when ModifiedOn is
            ' NULL.
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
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
    Public Property DeletedOn() As Date
        Get
            ' A NULL DeletedOn also reads as 1 January 1900, so check DeletedOnHasValue rather
            ' than comparing the date with a default.
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If Not columnValue.HasValue Then
                Return New Date(1900, 1, 1)
            Else
                Return columnValue.Value
            End If
        End Get
        Set(ByVal value As Date)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' False stores NULL, and True stores the 1900 fallback date only when DeletedOn is
            ' NULL.
            Dim columnValue As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not columnValue.HasValue Then
                SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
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


#Region " obsolete getColumn"

#End Region

#Region "ObjectDataSource support"

    '''<summary>
    ''' Inserts a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCodigoEscolaAgrupamento As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        ' Every argument is assigned, so no column of the new row is left NULL: a zero Integer or
        ' a passed date is stored as that value, not as NULL.
        Dim item As D_ExportacaoIGEFE = New D_ExportacaoIGEFE()
        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Mes = varMes
        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Inside a web request the save is attributed to the request user's name; otherwise the
        ' thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    '''<summary>
    ''' Updates a record, can be used with the Object Data Source
    '''</summary>
    Public Shared Sub Update(ByVal varPK_ExportacaoIGEFE As Integer, ByVal varFK_Escola As Integer, ByVal varAno As Integer, ByVal varMes As Integer, ByVal varCodigoEscolaAgrupamento As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
        ' Builds a fresh object instead of loading the row, so every column is overwritten with
        ' the arguments, including the Created and Deleted fields.
        Dim item As D_ExportacaoIGEFE = New D_ExportacaoIGEFE()
        item.PK_ExportacaoIGEFE = varPK_ExportacaoIGEFE
        item.FK_Escola = varFK_Escola
        item.Ano = varAno
        item.Mes = varMes
        item.CodigoEscolaAgrupamento = varCodigoEscolaAgrupamento
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew makes Save update the row identified by PK_ExportacaoIGEFE instead of
        ' inserting a new one.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    Public Shared ReadOnly Property PK_ExportacaoIGEFEColumn() As TableSchema.TableColumn
        Get
            ' The index refers to the position in GetTableSchema, not to the name, so this stays
            ' correct only while PK_ExportacaoIGEFE is added first.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property MesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property CodigoEscolaAgrupamentoColumn() As TableSchema.TableColumn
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
            ' DeletedBy is the eleventh and last column added, which is why its index is 10.
            Return Schema.Columns(10)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' The shared strings are the names passed to GetColumnValue, SetColumnValue and LoadByParam,
    ''' so each must equal the ColumnName given in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_ExportacaoIGEFE As String = "PK_ExportacaoIGEFE"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Ano As String = "Ano"
        Public Shared Mes As String = "Mes"
        Public Shared CodigoEscolaAgrupamento As String = "CodigoEscolaAgrupamento"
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
