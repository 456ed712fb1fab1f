' Maps one database table through SubSonic: the record class declares the table's ten columns once
' into a shared schema registered with the "SubSonicProviderContabilidade" provider, exposes each
' column as a typed property, and offers shared Insert and Update helpers that save under the
' current user's name. The controller fetches every row into the typed collection, and its dated
' overload then passes that collection through Filter, which drops rows in memory by reading
' properties through reflection and comparing them with the collection's equality conditions.
' Nullable integer and date columns read back as 0 or 1900-01-01 when empty, and a paired HasValue
' property tells a stored null from a real value.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Xml.Serialization


Namespace DALContab
'''<summary>
''' Controller class for D_ASEContaSetorEscola
''' </summary>
<System.ComponentModel.DataObject()> _
Partial Public Class D_ASEContaSetorEscolaController
    Inherits DData

    ''' <summary>
    ''' Gets the D ASE conta setor escola collection.
    ''' </summary>
    ''' <returns>An D_ASEContaSetorEscolaCollection object.</returns>
    <DataObjectMethodAttribute(DataObjectMethodType.[Select], False)> _
    Public Function FetchAll() As D_ASEContaSetorEscolaCollection
        ' Reads every row of the table through the provider returned by GetProvider, passing
        ' OnSelected along; the base result is cast to the typed collection, so it must be a
        ' D_ASEContaSetorEscolaCollection or DirectCast throws InvalidCastException.
        Dim con As IDataProvider = Me.GetProvider

        Dim oResult As D_ASEContaSetorEscolaCollection = DirectCast(MyBase.fetchAllRecords(con, Me.OnSelected), D_ASEContaSetorEscolaCollection)
        Return oResult
    End Function


    ''' <summary>
    ''' Fetches all records effective from the providded date
    ''' </summary>
    ''' <returns>Active D_ASEContaSetorEscolaCollection object.</returns>
    <DataObjectMethodAttribute(DataObjectMethodType.[Select], False)>
    Public Function FetchAll(ByVal dataActiva As Date) As D_ASEContaSetorEscolaCollection
        ' Fetches the same full row set as the parameterless overload, then hands it to Filter,
        ' which removes rows in place and returns that same collection instance.
        Dim con As IDataProvider = Me.GetProvider

        Dim oResult As D_ASEContaSetorEscolaCollection = DirectCast(MyBase.fetchAllRecords(con, Me.OnSelected), D_ASEContaSetorEscolaCollection)
        Return oResult.Filter()
    End Function


End Class

'''<summary>
''' Strongly-typed collection for the D_ASEContaSetorEscola class.
''' </summary>
<Serializable()> _
Public Class D_ASEContaSetorEscolaCollection
    Inherits ActiveList(Of D_ASEContaSetorEscola, D_ASEContaSetorEscolaCollection)

    ''' <summary>
    ''' Walks the list from the last index down to 0 so that removing the current item never shifts
    ''' an index still to be visited; each item is tested against the conditions in wheres in turn.
    ''' </summary>
    Public Function Filter() As D_ASEContaSetorEscolaCollection
        For index As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ASEContaSetorEscola = Me(index)

            ' An item is removed at its first failing condition, and Exit For then stops further
            ' checks because the item is already gone; with no conditions in wheres every item is
            ' kept.
            For Each w As Where In wheres
                Dim remove As Boolean = False
                ' The condition's column name is looked up as a public property of the record, so
                ' it has to match a property name such as AnoLetivo exactly.
                Dim prop As PropertyInfo = item.GetType().GetProperty(w.ColumnName)

                If prop.CanRead Then
                    ' The value comes from the property getter, not the raw column, so nullable
                    ' columns arrive with their fallbacks: a row whose AnoLetivo is null reads 0
                    ' and is kept by a condition AnoLetivo = 0.
                    Dim val As Object = prop.GetValue(item, Nothing)

                    ' Only Equals conditions can remove a row; any other comparison leaves remove
                    ' False, and the item stays.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals on boxed values also compares their types, so a boxed
                            ' Integer 2023 and a boxed Long 2023 count as different and the row is
                            ' dropped.
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If

                If remove Then
                    MyBase.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' Returns this same collection, now shortened, so any other reference to it sees the
        ' removals too.
        Return Me
    End Function

End Class

'''<summary>
''' This is an ActiveRecord class which wraps the 010_ASEContaSetorEscola table.
'''</summary>
<Serializable()> _
Partial Public Class D_ASEContaSetorEscola
    Inherits ActiveRecord(Of D_ASEContaSetorEscola)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Prepares a blank record: the shared schema is made ready first, the column defaults are
    ''' applied through SetDefaults, and the record is then marked new, the state that Update below
    ''' switches off before saving an existing row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is skipped here; defaults are forced only
    ''' when useDatabaseDefaults is True, so with False this constructor applies none.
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
    ''' Loads an existing row by its primary key value after defaults are set; this path does not
    ''' call MarkNew.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by matching one column against a value; columnName should be one of the names in
    ''' Columns, for example Columns.Conta.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the shared schema exists before any column value is
    ''' read or set.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Builds the schema on first use when a shared member such as CreateQuery or a typed
            ' column accessor is reached before any instance was constructed.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' Skips the build once IsSchemaInitialized reports a schema; otherwise the columns below
        ' are declared and the result is stored and registered.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("D_ASEContaSetorEscola", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            Dim colvarPKASEContaSetorEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKASEContaSetorEscola.ColumnName = "PK_ASEContaSetorEscola"
            colvarPKASEContaSetorEscola.DataType = DbType.Int32
            colvarPKASEContaSetorEscola.MaxLength = 0
            ' An auto-incremented, non-nullable key: Insert below never assigns it, while Update
            ' must supply it to identify the row.
            colvarPKASEContaSetorEscola.AutoIncrement = True
            colvarPKASEContaSetorEscola.IsNullable = False
            colvarPKASEContaSetorEscola.IsPrimaryKey = True
            colvarPKASEContaSetorEscola.IsForeignKey = False
            colvarPKASEContaSetorEscola.IsReadOnly = False
            schema.Columns.Add(colvarPKASEContaSetorEscola)

            Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoLetivo.ColumnName = "AnoLetivo"
            colvarAnoLetivo.DataType = DbType.Int32
            colvarAnoLetivo.MaxLength = 0
            colvarAnoLetivo.AutoIncrement = False
            colvarAnoLetivo.IsNullable = True
            colvarAnoLetivo.IsPrimaryKey = False
            colvarAnoLetivo.IsForeignKey = False
            colvarAnoLetivo.IsReadOnly = False
            schema.Columns.Add(colvarAnoLetivo)

            Dim colvarConta As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarConta.ColumnName = "Conta"
            ' AnsiString maps to non-Unicode text; MaxLength bounds Conta at 50 characters, while
            ' the audit name columns below allow 250.
            colvarConta.DataType = DbType.AnsiString
            colvarConta.MaxLength = 50
            colvarConta.AutoIncrement = False
            colvarConta.IsNullable = True
            colvarConta.IsPrimaryKey = False
            colvarConta.IsForeignKey = False
            colvarConta.IsReadOnly = False
            schema.Columns.Add(colvarConta)

            Dim colvarFkEscolaAgrup As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFkEscolaAgrup.ColumnName = "Fk_EscolaAgrup"
            colvarFkEscolaAgrup.DataType = DbType.Int32
            colvarFkEscolaAgrup.MaxLength = 0
            colvarFkEscolaAgrup.AutoIncrement = False
            colvarFkEscolaAgrup.IsNullable = True
            colvarFkEscolaAgrup.IsPrimaryKey = False
            colvarFkEscolaAgrup.IsForeignKey = False
            colvarFkEscolaAgrup.IsReadOnly = False
            schema.Columns.Add(colvarFkEscolaAgrup)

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


            ' The schema is kept in BaseSchema and also registered under the table name with the
            ' same provider named when it was built, so this class and lookups through the
            ' provider share one schema object.
            BaseSchema = schema
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ASEContaSetorEscola", schema)
        End If
    End Sub

    ''' <summary>
    ''' Builds a query over the shared schema; reading Schema initializes it first when needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_ASEContaSetorEscola")> _
    Public Property PK_ASEContaSetorEscola() As Integer
        Get
            ' The key column is not nullable, so it is read as a plain Integer with no fallback.
            Return GetColumnValue(Of Integer)(Columns.PK_ASEContaSetorEscola)
        End Get
        Set
            SetColumnValue(Columns.PK_ASEContaSetorEscola, Value)
        End Set
    End Property

    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            ' A null AnoLetivo reads as 0, so 0 alone cannot tell an empty column from a stored 0;
            ' AnoLetivoHasValue makes that distinction.
            Return If(GetColumnValue(Of Integer?)(Columns.AnoLetivo), 0)
        End Get
        Set
            ' Any assignment stores a value, so AnoLetivoHasValue is True afterwards.
            SetColumnValue(Columns.AnoLetivo, Value)
        End Set
    End Property

    ''' <summary>
    ''' HasValue flags are left out of XML, so serialized output carries only the getter's value,
    ''' which is 0 or 1900-01-01 for an empty column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoLetivoHasValue As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.AnoLetivo).HasValue
        End Get
        Set(value As Boolean)
            ' Setting False clears the column to null; setting True fills in 0 only when the
            ' column is null and leaves an existing value untouched, so 2023 stays 2023.
            Dim CurrentValue = GetColumnValue(Of Integer?)(Columns.AnoLetivo)
            If Not value Then
                SetColumnValue(Columns.AnoLetivo, Nothing)
            ElseIf value And Not CurrentValue.HasValue Then
                SetColumnValue(Columns.AnoLetivo, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Conta")> _
    Public Property Conta() As String
        Get
            Return GetColumnValue(Of String)(Columns.Conta)
        End Get
        Set
            SetColumnValue(Columns.Conta, Value)
        End Set
    End Property

    <XmlAttribute("Fk_EscolaAgrup")> _
    Public Property Fk_EscolaAgrup() As Integer
        Get
            ' Same pattern as AnoLetivo: a null reads as 0, and Fk_EscolaAgrupHasValue exposes the
            ' difference.
            Return If(GetColumnValue(Of Integer?)(Columns.Fk_EscolaAgrup), 0)
        End Get
        Set
            SetColumnValue(Columns.Fk_EscolaAgrup, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Fk_EscolaAgrupHasValue As Boolean
        Get
            Return GetColumnValue(Of Integer?)(Columns.Fk_EscolaAgrup).HasValue
        End Get
        Set(value As Boolean)
            Dim CurrentValue = GetColumnValue(Of Integer?)(Columns.Fk_EscolaAgrup)
            If Not value Then
                SetColumnValue(Columns.Fk_EscolaAgrup, Nothing)
            ElseIf value And Not CurrentValue.HasValue Then
                SetColumnValue(Columns.Fk_EscolaAgrup, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as midnight on 1 January 1900; ModifiedOn, DeletedOn and the
            ' HasValue setters use the same value.
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn), New DateTime(1900, 1, 1, 0, 0, 0, 0))
        End Get
        Set
            SetColumnValue(Columns.CreatedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim CurrentValue = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not CurrentValue.HasValue Then
                ' Turning HasValue on for an empty date stores the 1900-01-01 value, which the
                ' getter then returns as a real stored value.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1, 0, 0, 0, 0))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set
            SetColumnValue(Columns.CreatedBy, Value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn), New DateTime(1900, 1, 1, 0, 0, 0, 0))
        End Get
        Set
            SetColumnValue(Columns.ModifiedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim CurrentValue = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not CurrentValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1, 0, 0, 0, 0))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set
            SetColumnValue(Columns.ModifiedBy, Value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.DeletedOn), New DateTime(1900, 1, 1, 0, 0, 0, 0))
        End Get
        Set
            SetColumnValue(Columns.DeletedOn, Value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            Return GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue
        End Get
        Set(value As Boolean)
            Dim CurrentValue = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not CurrentValue.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1, 0, 0, 0, 0))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set
            SetColumnValue(Columns.DeletedBy, Value)
        End Set
    End Property
#End Region


#Region "Columns Struct"
    ''' <summary>
    ''' These are the column names used by the properties, the schema declaration and LoadByParam
    ''' callers.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic structure must declare at least one instance member, and x provides it.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_ASEContaSetorEscola As String = "PK_ASEContaSetorEscola"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared Conta As String = "Conta"
        Public Shared Fk_EscolaAgrup As String = "Fk_EscolaAgrup"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure
#End Region


#Region "Shared Query Methods"
    ''' <summary>
    ''' Builds a new record from the arguments and saves it; every parameter is non-nullable, so
    ''' each nullable column, DeletedOn included, is given a value and none is left null by this
    ''' helper.
    ''' </summary>
    Public Shared Sub Insert(varAnoLetivo As Integer, varConta As String, varFk_EscolaAgrup As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New D_ASEContaSetorEscola()

        item.AnoLetivo = varAnoLetivo
        item.Conta = varConta
        item.Fk_EscolaAgrup = varFk_EscolaAgrup
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' The name passed to Save comes from the web request's user when an HttpContext exists,
        ' otherwise from the current thread's principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes every column of an existing row from the arguments alone, without loading the row
    ''' first, so each column is overwritten with whatever value is passed.
    ''' </summary>
    Public Shared Sub Update(varPK_ASEContaSetorEscola As Integer, varAnoLetivo As Integer, varConta As String, varFk_EscolaAgrup As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As New D_ASEContaSetorEscola()

        item.PK_ASEContaSetorEscola = varPK_ASEContaSetorEscola
        item.AnoLetivo = varAnoLetivo
        item.Conta = varConta
        item.Fk_EscolaAgrup = varFk_EscolaAgrup
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' A freshly constructed record is marked new; clearing IsNew makes Save treat it as the
        ' existing row whose key was set above.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Typed Columns"
    Public Shared ReadOnly Property PK_ASEContaSetorEscolaColumn() As TableSchema.TableColumn
        Get
            ' Each index matches the Add order in GetTableSchema, and reading Schema builds the
            ' schema first when needed.
            Return Schema.Columns(0)
        End Get
    End Property
    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    Public Shared ReadOnly Property ContaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property Fk_EscolaAgrupColumn() As TableSchema.TableColumn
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

#End Region


End Class

End Namespace
