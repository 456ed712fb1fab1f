' Maps the dbo table G_GuiaCompRecDescriminada, reached through the
' "SubSonicProviderContabilidade" provider, onto a SubSonic ActiveRecord class, and adds two
' ActiveList collections with an in-memory Filter. Every constructor first calls SetSQLProps,
' which builds the shared table schema once and registers it with the provider; defaults or a
' database load follow. Each property reads and writes the record's column store through
' GetColumnValue and SetColumnValue, keyed by the names in the Columns structure. Nullable columns
' are exposed as plain values with a fallback, plus a companion HasValue property that tells a
' real null apart from that fallback. The shared Insert and Update methods build a throwaway
' instance and save it under the current user's name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab
#Region "G_GuiaCompRecDescriminadaCollection"
''' <summary>
''' In-memory list of G_GuiaCompRecDescriminada records whose Filter applies the inherited wheres
''' conditions to items already loaded, without querying the database.
''' </summary>
<Serializable()> _
Public Class G_GuiaCompRecDescriminadaCollection
    Inherits ActiveList(Of G_GuiaCompRecDescriminada, G_GuiaCompRecDescriminadaCollection)
    ''' <summary>
    ''' Removes every item that fails any Equals condition in wheres and returns this same list, now
    ''' shortened, not a copy. The loop runs from the last index down so removing an item never
    ''' shifts the items still waiting to be checked. Example: items with FK_GuiaCompRec 7, 3, 7 and
    ''' one Equals condition on FK_GuiaCompRec = 7 are checked at i = 2 (kept), i = 1 (removed) and
    ''' i = 0 (kept), leaving two items.
    ''' </summary>
    Public Function Filter() As G_GuiaCompRecDescriminadaCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As G_GuiaCompRecDescriminada = Me(i)
            For Each w As Where In wheres
                ' The flag is reset for each condition, so an item is removed as soon as one
                ' condition fails.
                Dim remove_Renamed As Boolean = False
                ' The condition's column name is looked up as a public property of the item. A
                ' name with no matching property gives Nothing here, and the CanRead check below
                ' then throws.
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Comparison.Equals is acted on; an item is never removed for a condition
                    ' with any other comparison.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed values including their type, so an
                            ' Integer property compared with a Long parameter of the same number
                            ' counts as unequal and the item is removed.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove_Renamed = True
                            End If

                    End Select
                End If

                If remove_Renamed Then
                    Me.Remove(item)
                    ' Stops checking further conditions once the item is gone, so it is not
                    ' removed a second time.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

#End Region

#Region "G_GuiaCompRecDescriminada ActiveRecord"
''' <summary>
''' Active record for one row of G_GuiaCompRecDescriminada: primary key, two integer references, two
''' Double amounts and four audit columns.
''' </summary>
<Serializable()> _
Public Class G_GuiaCompRecDescriminada
    Inherits ActiveRecord(Of G_GuiaCompRecDescriminada)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Creates a new unsaved record with the class defaults applied. The schema is built first so
    ''' the shared table definition is in place before defaults are set.
    ''' </summary>
    Public Sub New()

        Me.SetSQLProps()
        Me.InitSetDefaults()
        MarkNew()

    End Sub


    ''' <summary>
    ''' Creates a new unsaved record. Database defaults are applied only when asked; with False,
    ''' neither SetDefaults nor ForceDefaults runs.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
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
    ''' Builds the schema, applies defaults, then loads the row whose primary key equals keyID.
    ''' </summary>
    Public Sub New(keyID As Object)

        Me.SetSQLProps()
        Me.InitSetDefaults()
        LoadByKey(keyID)

    End Sub

    ''' <summary>
    ''' Loads the row found by matching a single column name against a value, after the schema and
    ''' defaults are in place.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        Me.SetSQLProps()
        Me.InitSetDefaults()
        LoadByParam(columnName, columnValue)

    End Sub

    ''' <summary>
    ''' Entry point used by every constructor and by Schema; the real work runs once, guarded inside
    ''' GetTableSchema.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Shared table definition, built lazily the first time it is read, so CreateQuery and the
    ''' typed column properties work even before any instance exists.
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
    ''' Builds the column list and stores it as BaseSchema, then registers it with the provider
    ''' under the table name so queries can resolve it. Nothing is rebuilt once IsSchemaInitialized
    ''' is true. The order of the Columns.Add calls fixes each column's position, which the typed
    ''' column properties rely on (PK at 0 through ModifiedBy at 8).
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Build the Schema
            Dim TVar As TableSchema.Table = New TableSchema.Table("G_GuiaCompRecDescriminada", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            TVar.Columns = New TableSchema.TableColumnCollection()
            TVar.SchemaName = "dbo"
            'columns
            Dim colvarPKGuiaCompRecDesc As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarPKGuiaCompRecDesc.ColumnName = "PK_GuiaCompRecDesc"
            colvarPKGuiaCompRecDesc.DataType = DbType.Int32
            colvarPKGuiaCompRecDesc.MaxLength = 0
            ' The key is generated by the database on insert.
            colvarPKGuiaCompRecDesc.AutoIncrement = True
            colvarPKGuiaCompRecDesc.IsNullable = False
            colvarPKGuiaCompRecDesc.IsPrimaryKey = True
            colvarPKGuiaCompRecDesc.IsForeignKey = False
            colvarPKGuiaCompRecDesc.IsReadOnly = False

            TVar.Columns.Add(colvarPKGuiaCompRecDesc)

            Dim colvarFKGuiaCompRec As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarFKGuiaCompRec.ColumnName = "FK_GuiaCompRec"
            colvarFKGuiaCompRec.DataType = DbType.Int32
            colvarFKGuiaCompRec.MaxLength = 0
            colvarFKGuiaCompRec.AutoIncrement = False
            colvarFKGuiaCompRec.IsNullable = True
            colvarFKGuiaCompRec.IsPrimaryKey = False
            ' Both reference columns are declared with IsForeignKey False, so the schema records
            ' no relation for them.
            colvarFKGuiaCompRec.IsForeignKey = False
            colvarFKGuiaCompRec.IsReadOnly = False

            TVar.Columns.Add(colvarFKGuiaCompRec)

            Dim colvarFKReceitaEstado As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarFKReceitaEstado.ColumnName = "FK_ReceitaEstado"
            colvarFKReceitaEstado.DataType = DbType.Int32
            colvarFKReceitaEstado.MaxLength = 0
            colvarFKReceitaEstado.AutoIncrement = False
            colvarFKReceitaEstado.IsNullable = True
            colvarFKReceitaEstado.IsPrimaryKey = False
            colvarFKReceitaEstado.IsForeignKey = False
            colvarFKReceitaEstado.IsReadOnly = False

            TVar.Columns.Add(colvarFKReceitaEstado)

            Dim colvarValor As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarValor.ColumnName = "Valor"
            colvarValor.DataType = DbType.Double
            colvarValor.MaxLength = 0
            colvarValor.AutoIncrement = False
            colvarValor.IsNullable = True
            colvarValor.IsPrimaryKey = False
            colvarValor.IsForeignKey = False
            colvarValor.IsReadOnly = False

            TVar.Columns.Add(colvarValor)

            Dim colvarSaldo As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarSaldo.ColumnName = "Saldo"
            colvarSaldo.DataType = DbType.Double
            colvarSaldo.MaxLength = 0
            colvarSaldo.AutoIncrement = False
            colvarSaldo.IsNullable = True
            colvarSaldo.IsPrimaryKey = False
            colvarSaldo.IsForeignKey = False
            colvarSaldo.IsReadOnly = False

            TVar.Columns.Add(colvarSaldo)

            Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False

            TVar.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            ' CreatedBy and ModifiedBy are AnsiString columns with a maximum length of 50.
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False

            TVar.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False

            TVar.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(TVar)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False

            TVar.Columns.Add(colvarModifiedBy)

            ' BaseSchema is set before registration so the Schema property already returns this
            ' table while AddSchema runs.
            BaseSchema = TVar

            'Add this TableSchema to the Schemas collection in the Query service
            Dim providerName As String = "SubSonicProviderContabilidade"
            DataService.Providers(providerName).AddSchema("G_GuiaCompRecDescriminada", TVar)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new Query bound to this table's schema, building the schema first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query

        Return New Query(Schema)

    End Function

#End Region

#Region "Props"

    ''' <summary>
    ''' Primary key, read and written as a plain Integer with no null handling.
    ''' </summary>
    <XmlAttribute("PK_GuiaCompRecDesc")> _
    Public Property PK_GuiaCompRecDesc() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_GuiaCompRecDesc)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_GuiaCompRecDesc, value)
        End Set
    End Property


    ''' <summary>
    ''' Returns 0 when the column is null, so a stored 0 and a null both read as 0; use
    ''' FK_GuiaCompRecHasValue to tell them apart.
    ''' </summary>
    <XmlAttribute("FK_GuiaCompRec")> _
    Public Property FK_GuiaCompRec() As Integer
        Get
            Dim temp_Value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRec)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_GuiaCompRec, value)
        End Set
    End Property

    ''' <summary>
    ''' Reports whether FK_GuiaCompRec holds a value. Setting False stores null. Setting True stores
    ''' 0 only when the column was null and leaves an existing value untouched.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GuiaCompRecHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRec).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_GuiaCompRec)
            If Not value Then
                SetColumnValue(Columns.FK_GuiaCompRec, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.FK_GuiaCompRec, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null handling as FK_GuiaCompRec: a null column reads as 0.
    ''' </summary>
    <XmlAttribute("FK_ReceitaEstado")> _
    Public Property FK_ReceitaEstado() As Integer
        Get
            Dim temp_Value As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaEstado)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_ReceitaEstado, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False clears the column to null; setting True fills a null with 0 and otherwise
    ''' changes nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_ReceitaEstadoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaEstado).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_ReceitaEstado)
            If Not value Then
                SetColumnValue(Columns.FK_ReceitaEstado, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.FK_ReceitaEstado, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null Valor reads as 0, so check ValorHasValue to tell a real zero from a missing amount.
    ''' </summary>
    <XmlAttribute("Valor")> _
    Public Property Valor() As Double
        Get
            Dim temp_Value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Valor, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False stores null. Setting True stores 0 only when the column was null, so an
    ''' existing amount is kept.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.Valor).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Valor)
            If Not value Then
                SetColumnValue(Columns.Valor, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.Valor, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null Saldo reads as 0.
    ''' </summary>
    <XmlAttribute("Saldo")> _
    Public Property Saldo() As Double
        Get
            Dim temp_Value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Saldo)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Double)
            SetColumnValue(Columns.Saldo, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False stores null; setting True puts 0 into a null column and leaves an existing
    ''' value alone.
    ''' </summary>
    <XmlIgnore()> _
    Public Property SaldoHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of Double))(Columns.Saldo).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Saldo)
            If Not value Then
                SetColumnValue(Columns.Saldo, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.Saldo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' A null CreatedOn reads as 1 January 1900, which stands for "no date" throughout this class.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim temp_Value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null column stores the same 1 January 1900 fallback the getter returns;
    ''' setting False stores null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returned as stored, with no fallback, unlike the value-type properties.
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' A null ModifiedOn reads as 1 January 1900.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim temp_Value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If temp_Value.HasValue Then
                Return temp_Value.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False clears ModifiedOn to null; setting True fills a null with 1 January 1900 and
    ''' keeps an existing date.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            Dim currentValue1 As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not currentValue1.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

#End Region

#Region "ObjectDataSource support"

    ''' <summary>
    ''' Inserts a new row from the given values. Because every setter stores its argument, none of
    ''' these columns is saved as null from here: a 0 or a 1900 date is written as a real value.
    ''' </summary>
    Public Shared Sub Insert(varFK_GuiaCompRec As Integer, varFK_ReceitaEstado As Integer, varValor As Double, varSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        Dim item As G_GuiaCompRecDescriminada = New G_GuiaCompRecDescriminada()
        item.FK_GuiaCompRec = varFK_GuiaCompRec
        item.FK_ReceitaEstado = varFK_ReceitaEstado
        item.Valor = varValor
        item.Saldo = varSaldo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy

        ' Inside a web request the save is attributed to the request's user; otherwise it uses the
        ' thread principal's identity name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the row with the given key, assigning every column, so callers must pass the
    ''' current values of any column they do not mean to change.
    ''' </summary>
    Public Shared Sub Update(varPK_GuiaCompRecDesc As Integer, varFK_GuiaCompRec As Integer, varFK_ReceitaEstado As Integer, varValor As Double, varSaldo As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
        Dim item As G_GuiaCompRecDescriminada = New G_GuiaCompRecDescriminada()
        item.PK_GuiaCompRecDesc = varPK_GuiaCompRecDesc
        item.FK_GuiaCompRec = varFK_GuiaCompRec
        item.FK_ReceitaEstado = varFK_ReceitaEstado
        item.Valor = varValor
        item.Saldo = varSaldo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Marks the instance as an existing row so Save issues an update for this key instead of
        ' an insert.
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
    ''' Typed column accessors index Schema.Columns by position, so each index must match the order
    ''' of the Columns.Add calls in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_GuiaCompRecDescColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_GuiaCompRecColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_ReceitaEstadoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property ValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property SaldoColumn() As TableSchema.TableColumn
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

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column names used as keys by every property getter and setter, and usable in queries and
    ''' Where conditions.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer

        Public Shared PK_GuiaCompRecDesc As String = "PK_GuiaCompRecDesc"
        Public Shared FK_GuiaCompRec As String = "FK_GuiaCompRec"
        Public Shared FK_ReceitaEstado As String = "FK_ReceitaEstado"
        Public Shared Valor As String = "Valor"
        Public Shared Saldo As String = "Saldo"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure


#End Region

#Region "Update PK Collections"

#End Region

#Region "Deep Save"

#End Region

#Region "Querie Joins"

#End Region


End Class

#End Region

#Region "G_GuiaCompRecDescriminada_DocsCollection"
''' <summary>
''' In-memory list of G_GuiaCompRecDescriminada_Docs items with the same Filter rule as the
''' collection above.
''' </summary>
<Serializable()> _
Public Class G_GuiaCompRecDescriminada_DocsCollection
    Inherits ActiveList(Of G_GuiaCompRecDescriminada_Docs, G_GuiaCompRecDescriminada_DocsCollection)
    ''' <summary>
    ''' Walks the list from the end and removes each item whose property named by a wheres condition
    ''' is not Object.Equals to that condition's value. Only Equals conditions are applied, and the
    ''' same list instance is returned.
    ''' </summary>
    Public Function Filter() As G_GuiaCompRecDescriminada_DocsCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As G_GuiaCompRecDescriminada_Docs = Me(i)
            For Each w As Where In wheres
                Dim remove_Renamed As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove_Renamed = True
                            End If

                    End Select
                End If

                ' Leaves the condition loop after the first failed condition so the item is
                ' removed once.
                If remove_Renamed Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

#End Region

End Namespace
