' Gives data access to the "SubSonicProviderMISI" provider in three ways. Tables and Schema look
' up tables by name. DB is a static entry point that hands out SubSonic query builders from a
' repository that can be swapped. Agrupamentos_Misi and its collection form an ActiveRecord
' mapping for the Agrupamentos_MISI table. Schema asks the provider for a schema by table name, so
' its lookups rely on schemas being known to that provider. Agrupamentos_Misi registers its own
' schema the first time it is constructed or its Schema property is read. The collection's Filter
' narrows an already loaded list in memory, using the collection's Where conditions.
Imports SubSonic
Imports System.Xml.Serialization
Namespace DALMISI
''' <summary>
''' Table name constants for this provider; x exists only because a Visual Basic Structure needs at
''' least one instance member.
''' </summary>
Public Structure Tables
    Dim x As Integer
    Public Shared Concelhos_MISI As String = "Concelhos_MISI"
    Public Shared Distritos_MISI As String = "Distritos_MISI"
    Public Shared Freguesias_MISI As String = "Freguesias_MISI"
    Public Shared T_CODIGOS_POSTAIS As String = "T_CODIGOS_POSTAIS"
    Public Shared TipoContratoME_MISI As String = "TipoContratoME_MISI"
End Structure
''' <summary>
''' Each property asks DataService for the schema by table name and provider name on every call;
''' none of the results is cached here.
''' </summary>
Public Class Schema

    Public Shared ReadOnly Property Concelhos_MISI() As TableSchema.Table
        Get
            Return DataService.GetSchema("Concelhos_MISI", "SubSonicProviderMISI")
        End Get
    End Property
    Public Shared ReadOnly Property Distritos_MISI() As TableSchema.Table
        Get
            Return DataService.GetSchema("Distritos_MISI", "SubSonicProviderMISI")
        End Get
    End Property
    Public Shared ReadOnly Property Freguesias_MISI() As TableSchema.Table
        Get
            Return DataService.GetSchema("Freguesias_MISI", "SubSonicProviderMISI")
        End Get
    End Property
    Public Shared ReadOnly Property T_CODIGOS_POSTAIS() As TableSchema.Table
        Get
            Return DataService.GetSchema("T_CODIGOS_POSTAIS", "SubSonicProviderMISI")
        End Get
    End Property
    Public Shared ReadOnly Property TipoContratoME_MISI() As TableSchema.Table
        Get
            Return DataService.GetSchema("TipoContratoME_MISI", "SubSonicProviderMISI")
        End Get
    End Property
End Class
Public Class DB
    ''' <summary>
    ''' Holds a repository set from outside; while it is Nothing, Repository builds a default one on
    ''' each access.
    ''' </summary>
    Private Shared _repository As ISubSonicRepository

    ''' <summary>
    ''' Resolved once, when the DB type is first initialized; it is the provider for every default
    ''' repository.
    ''' </summary>
    Public Shared _provider As DataProvider = DataService.Providers("SubSonicProviderMISI")

    Private Sub New()
    End Sub

    ''' <summary>
    ''' With no repository assigned, each read returns a new SubSonicRepository over _provider, and
    ''' none is stored. After a value is assigned, every DB method goes through that instance
    ''' instead, so a different repository can be supplied.
    ''' </summary>
    Public Shared Property Repository() As ISubSonicRepository
        Get
            If _repository Is Nothing Then
                Return New SubSonicRepository(_provider)
            End If
            Return _repository
        End Get
        Set(value As ISubSonicRepository)
            _repository = value
        End Set
    End Property
    ''' <summary>
    ''' The constraint limits T to record types that have a parameterless constructor, such as
    ''' Agrupamentos_Misi.
    ''' </summary>
    Public Shared Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select]
        Return Repository.SelectAllColumnsFrom(Of T)()
    End Function

    Public Shared Function [Select]() As [Select]
        Return Repository.[Select]()
    End Function

    Public Shared Function [Select](ParamArray columns As String()) As [Select]
        Return Repository.[Select](columns)
    End Function


    ''' <summary>
    ''' Builds a select made of aggregate expressions rather than plain column names.
    ''' </summary>
    Public Shared Function [Select](ParamArray aggregates As Aggregate()) As [Select]
        Return Repository.[Select](aggregates)
    End Function

    Public Shared Function Update(Of T As {RecordBase(Of T), New})() As Update
        Return Repository.Update(Of T)()
    End Function

    Public Shared Function Insert() As Insert
        Return Repository.Insert()
    End Function

    Public Shared Function Delete() As Delete
        Return Repository.Delete()
    End Function

    Public Shared Function Query() As InlineQuery
        Return Repository.Query()
    End Function
End Class
#Region " Agrupamentos_Misi Class "

'''<summary>
''' Strongly-typed collection for the Agrupamentos_Misi class.
'''</summary>
<Serializable()> _
Public Class Agrupamentos_MisiCollection
    Inherits ActiveList(Of Agrupamentos_Misi, Agrupamentos_MisiCollection)
    ''' <summary>
    ''' Walks the list from the end so that removing an item does not shift the indexes still to be
    ''' visited. An item is removed on the first Where it fails, and its remaining conditions are
    ''' skipped. Only Equals comparisons are tested, and any other Comparison leaves the item in
    ''' place. Object.Equals also compares types, so a parameter of 2 as Long does not match a
    ''' property value of 2 as Integer. The same collection is changed and returned. Example: items
    ''' with Cod_Agrupamento 1, 2 and 3 and a Where of Cod_Agrupamento Equals 2 leave only the item
    ''' with 2.
    ''' </summary>
    Public Function Filter() As Agrupamentos_MisiCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As Agrupamentos_Misi = Me(i)
            For Each filterWhere As Where In wheres
                Dim removeItem As Boolean = False
                ' The Where's column name is used as a property name, so it must match a property
                ' of Agrupamentos_Misi, ignoring case.
                Dim propertyInfo As Reflection.PropertyInfo = item.GetType().GetProperty(filterWhere.ColumnName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.IgnoreCase)
                If propertyInfo.CanRead Then
                    Dim val As Object = propertyInfo.GetValue(item, Nothing)
                    Select Case filterWhere.Comparison
                        Case SubSonic.Comparison.Equals
                            If (Not Object.Equals(val, filterWhere.ParameterValue)) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    ' Once the item is gone, Exit For stops checking its remaining conditions, so
                    ' an item is never removed twice.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the Agrupamentos_MISI table.
''' </summary>
<Serializable()> _
Public Class Agrupamentos_Misi
    Inherits ActiveRecord(Of Agrupamentos_Misi)
#Region " .ctors and Default Settings "

    ''' <summary>
    ''' Schema first, then defaults, then marked new, so Save inserts.
    ''' </summary>
    Public Sub New()
        Me.SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When False, no defaults are applied at all; the record is marked new either way.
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
    ''' Loads the row whose primary key equals keyID, after defaults have been applied; the record
    ''' is not marked new.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        Me.SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region " Schema and Query Accessor  "

    ''' <summary>
    ''' Called from every constructor, so building the first instance registers the schema with the
    ''' provider.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Built only once, guarded by IsSchemaInitialized; the order of the columns fixes the indexes
    ''' 0 to 2 used by the *Column properties.
    ''' </summary>
    Private Overloads Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("Agrupamentos_MISI", TableType.Table, DataService.GetInstance("SubSonicProviderMISI"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPkAgrupamentoMisi As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPkAgrupamentoMisi.ColumnName = "PK_AgrupamentoMISI"
            colvarPkAgrupamentoMisi.DataType = DbType.Int32
            colvarPkAgrupamentoMisi.MaxLength = 0
            ' Auto-increment key: Insert never sets it.
            colvarPkAgrupamentoMisi.AutoIncrement = true
            colvarPkAgrupamentoMisi.IsNullable = false
            colvarPkAgrupamentoMisi.IsPrimaryKey = true
            colvarPkAgrupamentoMisi.IsForeignKey = false
            colvarPkAgrupamentoMisi.IsReadOnly = false
            schema.Columns.Add(colvarPkAgrupamentoMisi)

            Dim colvarCodAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarCodAgrupamento.ColumnName = "Cod_Agrupamento"
            colvarCodAgrupamento.DataType = DbType.Int32
            colvarCodAgrupamento.MaxLength = 0
            colvarCodAgrupamento.AutoIncrement = False
            colvarCodAgrupamento.IsNullable = True
            colvarCodAgrupamento.IsPrimaryKey = False
            colvarCodAgrupamento.IsForeignKey = False
            colvarCodAgrupamento.IsReadOnly = False
            schema.Columns.Add(colvarCodAgrupamento)

            Dim colvarNomeAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarNomeAgrupamento.ColumnName = "Nome_Agrupamento"
            colvarNomeAgrupamento.DataType = DbType.AnsiString
            colvarNomeAgrupamento.MaxLength = 255
            colvarNomeAgrupamento.AutoIncrement = False
            colvarNomeAgrupamento.IsNullable = True
            colvarNomeAgrupamento.IsPrimaryKey = False
            colvarNomeAgrupamento.IsForeignKey = False
            colvarNomeAgrupamento.IsReadOnly = False
            schema.Columns.Add(colvarNomeAgrupamento)

            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderMISI").AddSchema("Agrupamentos_MISI", schema)
        End If
    End Sub

    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region " Props "

    <XmlAttribute("Pk_AgrupamentoMISI")> _
    Public Property Pk_AgrupamentoMISI As Integer
        Get
            Return Me.GetColumnValue(Of Integer)(Columns.Pk_AgrupamentoMISI)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Pk_AgrupamentoMISI, value)
        End Set
    End Property

    <XmlAttribute("Cod_Agrupamento")> _
    Public Property Cod_Agrupamento As Integer
        Get
            ' A null code reads as 0; Cod_AgrupamentoHasValue tells a null apart from a stored 0.
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Cod_Agrupamento)
            If Not (val.HasValue) Then
                Return 0
            Else
                Return val.Value
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Cod_Agrupamento, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Cod_AgrupamentoHasValue() As Boolean
        Get
            If (Me.GetColumnValue(Of Integer?)(Columns.Cod_Agrupamento).HasValue) Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            ' False sets the column to null; True writes 0 only when it is null and keeps any
            ' existing code.
            Dim val As Integer? = Me.GetColumnValue(Of Integer?)(Columns.Cod_Agrupamento)
            If Not (value) Then
                SetColumnValue(Columns.Cod_Agrupamento, Nothing)
            ElseIf value And Not (val.HasValue) Then
                SetColumnValue(Columns.Cod_Agrupamento, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Nome_Agrupamento")> _
    Public Property Nome_Agrupamento As String
        Get
            Return Me.GetColumnValue(Of String)(Columns.Nome_Agrupamento)
        End Get
        Set(value As String)
            SetColumnValue(Columns.Nome_Agrupamento, value)
        End Set
    End Property


#End Region

#Region " Functional Methods "

    ''' <summary>
    ''' Saves a new row with a generated primary key, which is not returned to the caller.
    ''' </summary>
    Public Shared Sub Insert(ByVal varCod_Agrupamento As Integer, ByVal varNome_Agrupamento As String)
        Dim item As New Agrupamentos_Misi()
        item.Cod_Agrupamento = varCod_Agrupamento
        item.Nome_Agrupamento = varNome_Agrupamento

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Writes both columns over the row with the given primary key, without reading it first.
    ''' </summary>
    Public Shared Sub Update(ByVal varPk_AgrupamentoMISI As Integer, ByVal varCod_Agrupamento As Integer, ByVal varNome_Agrupamento As String)
        Dim item As New Agrupamentos_Misi()
        item.Pk_AgrupamentoMISI = varPk_AgrupamentoMISI
        item.Cod_Agrupamento = varCod_Agrupamento
        item.Nome_Agrupamento = varNome_Agrupamento
        ' Without this, the constructor's MarkNew would make Save insert instead of update.
        item.IsNew = false

        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region " Columns Props "

    ''' <summary>
    ''' Positional lookup that depends on the column order in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property Pk_AgrupamentoMISIColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property Cod_AgrupamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property Nome_AgrupamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used as keys for the record's values. Pk_AgrupamentoMISI holds the database
    ''' spelling "PK_AgrupamentoMISI", which differs from the property name only in case.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared Pk_AgrupamentoMISI As String = "PK_AgrupamentoMISI"
        Public Shared Cod_Agrupamento As String = "Cod_Agrupamento"
        Public Shared Nome_Agrupamento As String = "Nome_Agrupamento"
    End Structure
#End Region

End Class
#End Region
End Namespace
