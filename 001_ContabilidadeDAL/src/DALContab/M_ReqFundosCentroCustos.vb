' Maps rows of one database table to objects and supplies a list type for sets of them, both built
' on SubSonic's ActiveList and ActiveRecord bases. The record class builds its table schema once
' on first use and registers it with the accounting provider. Constructors, queries and the
' strongly-typed column properties all go through that shared schema. Values are read and written
' by column name through the base class's column store. Nullable numeric and date columns are
' exposed as plain values with a companion HasValue flag. Static Insert and Update helpers fill a
' fresh record from parameters and save it under the current web or thread user name, and the
' collection's Filter prunes loaded items in memory.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Dynamic
Imports System.Data.OleDb
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_ReqFundosCentroCustos class.
''' </summary>
<Serializable()> _
Public Class M_ReqFundosCentroCustosCollection
    Inherits ActiveList(Of M_ReqFundosCentroCustos, M_ReqFundosCentroCustosCollection)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Removes, in place, every loaded item that fails any Equals condition in the inherited wheres
    ''' list, and returns the same list so calls can be chained. Conditions with other comparison
    ''' kinds never cause a removal, and no database query is run: only items already in the list
    ''' are tested.
    ''' </summary>
    Public Function Filter() As M_ReqFundosCentroCustosCollection
        ' Walks from the last index down so that removing item i leaves the indices of the
        ' not-yet-visited items 0 to i-1 unchanged; with three items, removing index 2 still lets
        ' indices 1 and 0 be read correctly.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim obj As M_ReqFundosCentroCustos = Me(i)
            For Each where As Where In wheres
                Dim remove As Boolean = False
                ' The condition's column name is looked up as a property name on the record, so
                ' this relies on each Columns name matching its property name, as it does for this
                ' class.
                Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(obj, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values including their type, so an
                            ' Integer property of 5 compared to a Long parameter of 5 counts as
                            ' unequal and the item is removed. A NULL column read through these
                            ' properties yields 0 or the sentinel date, not Nothing, so a
                            ' condition with value Nothing never matches.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    Me.Remove(obj)
                    ' Once the item is removed the remaining conditions are skipped, since it
                    ' cannot be removed twice.
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the M_ReqFundosCentroCustos table.
''' </summary>
<Serializable()> _
Partial Public Class M_ReqFundosCentroCustos
    Inherits ActiveRecord(Of M_ReqFundosCentroCustos)

    ''' <summary>
    ''' New record with class defaults applied. The schema is loaded first so defaults can be
    ''' resolved against the table's columns, and MarkNew flags the record so a later Save inserts
    ''' rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is True, column defaults come from ForceDefaults instead of
    ''' SetDefaults; when False, neither defaulting step runs before the record is marked new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    Private Sub InitSetDefaults()
        Me.SetDefaults()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor this does not call MarkNew; LoadByKey fills the columns
    ''' from the row whose primary key equals keyID.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same as the key constructor but matches on any column name and value, such as a name taken
    ''' from the Columns structure.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub


    ''' <summary>
    ''' Every constructor calls this first; it only builds the schema, which is shared by all
    ''' instances rather than held per record.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema lazily on first access, so static members such as CreateQuery and the
    ''' column properties work before any instance exists.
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
    ''' Runs the one-time schema build, guarded by the base class's IsSchemaInitialized flag. The
    ''' order of the Columns.Add calls below fixes each column's index, and the strongly-typed
    ''' column properties read columns by position, so inserting or reordering a column here shifts
    ''' those indexes.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("M_ReqFundosCentroCustos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns
            
            Dim colvarPKReqFundosCentroCustos As New TableSchema.TableColumn(schema)
            colvarPKReqFundosCentroCustos.ColumnName = "PK_ReqFundosCentroCustos"
            colvarPKReqFundosCentroCustos.DataType = DbType.Int32
            colvarPKReqFundosCentroCustos.MaxLength = 0
            ' Marked auto-incrementing and as the only primary key; this is the column LoadByKey
            ' matches and Update targets, and Insert never sets it.
            colvarPKReqFundosCentroCustos.AutoIncrement = True
            colvarPKReqFundosCentroCustos.IsNullable = False
            colvarPKReqFundosCentroCustos.IsPrimaryKey = True
            colvarPKReqFundosCentroCustos.IsForeignKey = False
            colvarPKReqFundosCentroCustos.IsReadOnly = False
            
            schema.Columns.Add(colvarPKReqFundosCentroCustos)
            
            Dim colvarFKRequisicaoFundos As New TableSchema.TableColumn(schema)
            colvarFKRequisicaoFundos.ColumnName = "FK_RequisicaoFundos"
            colvarFKRequisicaoFundos.DataType = DbType.Int32
            colvarFKRequisicaoFundos.MaxLength = 0
            colvarFKRequisicaoFundos.AutoIncrement = False
            colvarFKRequisicaoFundos.IsNullable = True
            colvarFKRequisicaoFundos.IsPrimaryKey = False
            ' Although named as a key, this column is declared with IsForeignKey False, so no
            ' relation is described in the schema and the class exposes no related-object property
            ' for it.
            colvarFKRequisicaoFundos.IsForeignKey = False
            colvarFKRequisicaoFundos.IsReadOnly = False
            
            schema.Columns.Add(colvarFKRequisicaoFundos)
            
            Dim colvarFKCentroCustos As New TableSchema.TableColumn(schema)
            colvarFKCentroCustos.ColumnName = "FK_CentroCustos"
            colvarFKCentroCustos.DataType = DbType.Int32
            colvarFKCentroCustos.MaxLength = 0
            colvarFKCentroCustos.AutoIncrement = False
            colvarFKCentroCustos.IsNullable = True
            colvarFKCentroCustos.IsPrimaryKey = False
            colvarFKCentroCustos.IsForeignKey = False
            colvarFKCentroCustos.IsReadOnly = False
            
            schema.Columns.Add(colvarFKCentroCustos)
            
            Dim colvarPercentagem As New TableSchema.TableColumn(schema)
            colvarPercentagem.ColumnName = "Percentagem"
            ' Percentagem and ValorAtribuido are stored as Double, so amounts and their sums carry
            ' binary floating-point rounding.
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
            ' The audit name columns are AnsiString with MaxLength 250, meaning non-Unicode text
            ' of up to 250 characters.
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
            
            ' After this assignment the Schema property stops re-entering SetSQLProps, because it
            ' only does so while BaseSchema is Nothing.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ReqFundosCentroCustos", schema)
        End If
    End Sub
    
    ''' <summary>
    ''' Returns a query bound to this table; going through Schema guarantees the schema has been
    ''' built first.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
    
#Region "Properties"
    
    
        ''' <summary>
        ''' The primary key is read directly as Integer because its column is not nullable; the
        ''' XmlAttribute names keep each serialized attribute equal to its column name.
        ''' </summary>
        <XmlAttribute("PK_ReqFundosCentroCustos")> _
        Public Property PK_ReqFundosCentroCustos As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ReqFundosCentroCustos)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ReqFundosCentroCustos, value)
            End Set
        End Property
  
    
        <XmlAttribute("FK_RequisicaoFundos")> _
        Public Property FK_RequisicaoFundos As integer
            Get
                ' The column is nullable, so it is read as Integer? and a NULL comes back as 0.
                ' Callers must check FK_RequisicaoFundosHasValue to tell NULL from a stored 0, and
                ' because the setter always stores a value it can never write NULL.
                Dim result = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
                Return If(result.HasValue, result.Value, 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_RequisicaoFundos, value)
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of serialized output, since it only mirrors whether the
        ''' column above is NULL.
        ''' </summary>
        <XmlIgnore()> Public Property FK_RequisicaoFundosHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                ' Setting False writes NULL. Setting True on a NULL column writes 0, while setting
                ' True on a column that already holds a value leaves it alone, so 42 stays 42.
                Dim oldValue = GetColumnValue(Of Integer?)(Columns.FK_RequisicaoFundos)
                If not value then
                    SetColumnValue(Columns.FK_RequisicaoFundos, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.FK_RequisicaoFundos, 0)
                End if
            End Set
        End Property
    
        <XmlAttribute("FK_CentroCustos")> _
        Public Property FK_CentroCustos As integer
            Get
                Dim result = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
                Return If(result.HasValue, result.Value, 0)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_CentroCustos, value)
            End Set
        End Property

        <XmlIgnore()> Public Property FK_CentroCustosHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of Integer?)(Columns.FK_CentroCustos)
                If not value then
                    SetColumnValue(Columns.FK_CentroCustos, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.FK_CentroCustos, 0)
                End if
            End Set
        End Property
    
        ''' <summary>
        ''' Same NULL-as-zero pattern as the key columns, here with Double, so a getter result of
        ''' 0.0 can mean NULL unless PercentagemHasValue is checked.
        ''' </summary>
        <XmlAttribute("Percentagem")> _
        Public Property Percentagem As Double
            Get
                Dim result = GetColumnValue(Of Double?)(Columns.Percentagem)
                Return If(result.HasValue, result.Value, 0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.Percentagem, value)
            End Set
        End Property

        <XmlIgnore()> Public Property PercentagemHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of Double?)(Columns.Percentagem)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of Double?)(Columns.Percentagem)
                If not value then
                    SetColumnValue(Columns.Percentagem, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.Percentagem, 0)
                End if
            End Set
        End Property
    
        <XmlAttribute("ValorAtribuido")> _
        Public Property ValorAtribuido As Double
            Get
                Dim result = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
                Return If(result.HasValue, result.Value, 0)
            End Get
            Set(value As Double)
                SetColumnValue(Columns.ValorAtribuido, value)
            End Set
        End Property

        <XmlIgnore()> Public Property ValorAtribuidoHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of Double?)(Columns.ValorAtribuido)
                If not value then
                    SetColumnValue(Columns.ValorAtribuido, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.ValorAtribuido, 0)
                End if
            End Set
        End Property
    
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn As DateTime
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                ' A NULL date reads as the fixed sentinel date built here rather than
                ' DateTime.MinValue. Code testing for a missing date must use CreatedOnHasValue or
                ' compare against exactly that value.
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> Public Property CreatedOnHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If not value then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    ' Turning the flag on for a NULL date stores that same sentinel, so the getter
                    ' returns the identical value before and after while CreatedOnHasValue flips
                    ' from False to True.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End if
            End Set
        End Property
    
        ''' <summary>
        ''' String columns have no HasValue companion; Nothing passes straight through to and from
        ''' the column store.
        ''' </summary>
        <XmlAttribute("CreatedBy")> _
        Public Property CreatedBy As string
            Get
                Return GetColumnValue(Of string)(Columns.CreatedBy)
            End Get
            Set(value As string)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
        End Property
  
    
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn As DateTime
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> Public Property ModifiedOnHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If not value then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End if
            End Set
        End Property
    
        <XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy As string
            Get
                Return GetColumnValue(Of string)(Columns.ModifiedBy)
            End Get
            Set(value As string)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
        End Property
  
    
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn As DateTime
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                Return If(result.HasValue, result.Value, New DateTime(1900, 1, 1))
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        <XmlIgnore()> Public Property DeletedOnHasValue As Boolean
            Get
                Dim result = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                Return result.HasValue
            End Get
            Set(value As Boolean)
                Dim oldValue = GetColumnValue(Of DateTime?)(Columns.DeletedOn)
                If not value then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value and not oldValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End if
            End Set
        End Property
    
        <XmlAttribute("DeletedBy")> _
        Public Property DeletedBy As string
            Get
                Return GetColumnValue(Of string)(Columns.DeletedBy)
            End Get
            Set(value As string)
                SetColumnValue(Columns.DeletedBy, value)
            End Set
        End Property
  
#End Region
    
#Region "ForeignKey Properties"

#End Region
    
#Region "ObjectDataSource support"
    
    ''' <summary>
    ''' Creates and saves a new row from the given values, leaving the auto-incrementing key unset.
    ''' Every nullable column is assigned through its non-nullable property, so none of them is
    ''' saved as NULL, and an unused date must still be passed as a real value.
    ''' </summary>
    Public Shared Sub Insert(varFK_RequisicaoFundos As Integer, varFK_CentroCustos As Integer, varPercentagem As Double, varValorAtribuido As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As M_ReqFundosCentroCustos = New M_ReqFundosCentroCustos()
        item.FK_RequisicaoFundos = varFK_RequisicaoFundos
        item.FK_CentroCustos = varFK_CentroCustos
        item.Percentagem = varPercentagem
        item.ValorAtribuido = varValorAtribuido
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Save is given the acting user's name: the web request's user when an HttpContext exists,
        ' otherwise the current thread principal's name.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
    ''' <summary>
    ''' Writes the supplied values to the row with the given key without reading it first, so every
    ''' column, including CreatedOn and CreatedBy, takes the caller's values.
    ''' </summary>
    Public Shared Sub Update(varPK_ReqFundosCentroCustos As Integer, varFK_RequisicaoFundos As Integer, varFK_CentroCustos As Integer, varPercentagem As Double, varValorAtribuido As Double, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varDeletedOn As DateTime, varDeletedBy As String)
        Dim item As M_ReqFundosCentroCustos = New M_ReqFundosCentroCustos()
        item.PK_ReqFundosCentroCustos = varPK_ReqFundosCentroCustos
        item.FK_RequisicaoFundos = varFK_RequisicaoFundos
        item.FK_CentroCustos = varFK_CentroCustos
        item.Percentagem = varPercentagem
        item.ValorAtribuido = varValorAtribuido
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Clearing IsNew makes Save update the row keyed on PK_ReqFundosCentroCustos instead of
        ' inserting, which the parameterless constructor's MarkNew would otherwise cause.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    
#End Region
    
#Region "Strongly-typed columns"
    
    ''' <summary>
    ''' Each accessor in this region returns a column by its position in Schema.Columns, so index 0
    ''' must stay the primary key added first in GetTableSchema, and so on through DeletedBy at
    ''' index 10.
    ''' </summary>
    Public Shared ReadOnly Property PK_ReqFundosCentroCustosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    
    Public Shared ReadOnly Property FK_RequisicaoFundosColumn() As TableSchema.TableColumn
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
    
#End Region
    
#Region "Columns Struct"
    ''' <summary>
    ''' Column-name constants used by the properties above and by callers building queries or Filter
    ''' conditions. Each value equals both the database column name and the property name, which
    ''' Filter's reflection lookup depends on.
    ''' </summary>
    Public Structure Columns
            
        Public x As Integer
        Public Shared PK_ReqFundosCentroCustos As String = "PK_ReqFundosCentroCustos"
        Public Shared FK_RequisicaoFundos As String = "FK_RequisicaoFundos"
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
