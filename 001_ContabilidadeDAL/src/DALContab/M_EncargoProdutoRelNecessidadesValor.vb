' Maps one row of the dbo table M_EncargoProdutoRelNecessidadesValor to a SubSonic ActiveRecord
' object, and provides a list type that can narrow an already loaded set in memory. Every
' constructor and the Schema accessor first run SetSQLProps, which builds the column description
' once and registers it with the SubSonicProviderContabilidade provider. The typed properties, the
' shared Insert and Update helpers and CreateQuery then all rely on that one table description.
' Getters and setters pass names from the Columns structure to the base class's value store. Each
' nullable numeric or date column has a paired HasValue property, because its typed getter turns a
' database null into a fixed default. Insert and Update build a record, fill every column and save
' it under the current user's name.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Data
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_EncargoProdutoRelNecessidadesValor class.
''' </summary>
<Serializable> _
Public Class M_EncargoProdutoRelNecessidadesValorCollection
    Inherits ActiveList(Of M_EncargoProdutoRelNecessidadesValor, M_EncargoProdutoRelNecessidadesValorCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>M_EncargoProdutoRelNecessidadesValorCollection</returns>
    Function Filter() As M_EncargoProdutoRelNecessidadesValorCollection
        ' Walks backwards from the last index so that removing the current item does not shift the
        ' positions of items still to be visited; a forward loop would skip the element that
        ' follows each removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EncargoProdutoRelNecessidadesValor = Me(i)
            ' Each stored criterion is checked against the item, and one failure is enough to drop
            ' it, so the criteria combine as a logical AND. Example: with criteria
            ' FK_EncargoProduto = 5 and QuantidadeUsada = 2.0, an item with FK 5 and quantity 3.0
            ' fails the second criterion and is removed.
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                ' The criterion's column name is looked up by reflection as a property name, so it
                ' must match one of the public properties below, such as FK_EncargoProduto,
                ' spelled exactly the same.
                Dim pi As PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If pi.CanRead Then
                    ' The value comes through the typed getter, so a database null in a numeric
                    ' column is compared as 0, and a null date as 1 January 1900, never as
                    ' Nothing.
                    Dim propertyValue As Object = pi.GetValue(item, Nothing)
                    ' Only the Equals comparison is evaluated; a criterion with any other
                    ' comparison leaves remove False and never takes an item out.
                    Select Case Where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares the boxed type as well as the value, so an
                            ' Integer property holding 5 does not equal a Long or String parameter
                            ' of 5.
                            If Not Object.Equals(propertyValue, Where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Leaves the criteria loop once the item is gone, so no further criteria are
                    ' tested against an item that is no longer in the list.
                    Exit For
                End If
            Next
        Next
        ' Returns the same instance after removing items in place, not a filtered copy, so the
        ' caller's original list is reduced as well.
        Return Me
    End Function


End Class

''' <summary>
''' This is an ActiveRecord class which wraps the M_EncargoProdutoRelNecessidadesValor table.
''' </summary>
<Serializable> _
Public Class M_EncargoProdutoRelNecessidadesValor
    Inherits ActiveRecord(Of M_EncargoProdutoRelNecessidadesValor)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Default path for a brand-new row: it builds the schema, applies the defaults through
    ''' SetDefaults, then calls MarkNew so that Save treats the record as a new row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Unlike the default constructor, this one never calls SetDefaults. Defaults are applied only
    ''' when useDatabaseDefaults is True, through ForceDefaults, and the record is marked new either
    ''' way.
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
    ''' Loads an existing row by its primary key. SetDefaults runs before LoadByKey, so the values
    ''' read from the row replace the defaults.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads the row matching a single column name and value, after the same schema and default
    ''' setup as the key constructor; columnName should be a table column name such as those in
    ''' Columns.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Called at the start of every constructor and by Schema, so the table description exists
    ''' before any column value is read or written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema Accessor"

    ''' <summary>
    ''' Builds the schema lazily on first access, so shared helpers such as CreateQuery and the
    ''' column accessors work even before any record has been constructed.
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
        ' The IsSchemaInitialized guard makes the schema build and the provider registration
        ' happen once; later calls fall straight through.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_EncargoProdutoRelNecessidadesValor", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKEncargoProdutoRelNecessidadesValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' The primary key is an auto-increment Int32 that cannot be null, so the database
            ' assigns it when a row is inserted.
            colvarPKEncargoProdutoRelNecessidadesValor.ColumnName = "PK_EncargoProdutoRelNecessidadesValor"
            colvarPKEncargoProdutoRelNecessidadesValor.DataType = DbType.Int32
            colvarPKEncargoProdutoRelNecessidadesValor.MaxLength = 0
            colvarPKEncargoProdutoRelNecessidadesValor.AutoIncrement = True
            colvarPKEncargoProdutoRelNecessidadesValor.IsNullable = False
            colvarPKEncargoProdutoRelNecessidadesValor.IsPrimaryKey = True
            colvarPKEncargoProdutoRelNecessidadesValor.IsForeignKey = False
            colvarPKEncargoProdutoRelNecessidadesValor.IsReadOnly = False
            ' The order of these Add calls fixes each column's index in Schema.Columns. The Column
            ' properties further down read those indexes by position, 0 through 8, so inserting or
            ' reordering columns here shifts what they return.
            schema.Columns.Add(colvarPKEncargoProdutoRelNecessidadesValor)

            Dim colvarFKEncargoProduto As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            ' Both link columns are nullable Int32 and flagged IsForeignKey False, so the schema
            ' declares no relation to other tables for them.
            colvarFKEncargoProduto.ColumnName = "FK_EncargoProduto"
            colvarFKEncargoProduto.DataType = DbType.Int32
            colvarFKEncargoProduto.MaxLength = 0
            colvarFKEncargoProduto.AutoIncrement = False
            colvarFKEncargoProduto.IsNullable = True
            colvarFKEncargoProduto.IsPrimaryKey = False
            colvarFKEncargoProduto.IsForeignKey = False
            colvarFKEncargoProduto.IsReadOnly = False
            schema.Columns.Add(colvarFKEncargoProduto)

            Dim colvarFKRelacaoNecessidadesValor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKRelacaoNecessidadesValor.ColumnName = "FK_RelacaoNecessidadesValor"
            colvarFKRelacaoNecessidadesValor.DataType = DbType.Int32
            colvarFKRelacaoNecessidadesValor.MaxLength = 0
            colvarFKRelacaoNecessidadesValor.AutoIncrement = False
            colvarFKRelacaoNecessidadesValor.IsNullable = True
            colvarFKRelacaoNecessidadesValor.IsPrimaryKey = False
            colvarFKRelacaoNecessidadesValor.IsForeignKey = False
            colvarFKRelacaoNecessidadesValor.IsReadOnly = False
            schema.Columns.Add(colvarFKRelacaoNecessidadesValor)

            Dim colvarQuantidadeUsada As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarQuantidadeUsada.ColumnName = "QuantidadeUsada"
            ' Stored as Double; the property below reads a null here as 0.
            colvarQuantidadeUsada.DataType = DbType.Double
            colvarQuantidadeUsada.MaxLength = 0
            colvarQuantidadeUsada.AutoIncrement = False
            colvarQuantidadeUsada.IsNullable = True
            colvarQuantidadeUsada.IsPrimaryKey = False
            colvarQuantidadeUsada.IsForeignKey = False
            colvarQuantidadeUsada.IsReadOnly = False
            schema.Columns.Add(colvarQuantidadeUsada)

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
            ' The two user-name columns are AnsiString, limited to 100 characters.
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarValorAcertoIvaEncargo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarValorAcertoIvaEncargo.ColumnName = "ValorAcertoIvaEncargo"
            colvarValorAcertoIvaEncargo.DataType = DbType.Double
            colvarValorAcertoIvaEncargo.MaxLength = 0
            colvarValorAcertoIvaEncargo.AutoIncrement = False
            colvarValorAcertoIvaEncargo.IsNullable = True
            colvarValorAcertoIvaEncargo.IsPrimaryKey = False
            colvarValorAcertoIvaEncargo.IsForeignKey = False
            colvarValorAcertoIvaEncargo.IsReadOnly = False
            schema.Columns.Add(colvarValorAcertoIvaEncargo)

            ' BaseSchema is assigned before registration, so from now on the Schema accessor
            ' returns this table description instead of rebuilding it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_EncargoProdutoRelNecessidadesValor", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"

    Public Shared Function CreateQuery() As Query
        ' Goes through Schema rather than BaseSchema, so the schema is built if it does not exist
        ' yet.
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_EncargoProdutoRelNecessidadesValor")> _
    Public Property PK_EncargoProdutoRelNecessidadesValor() As Integer
        Get
            ' The key column is not nullable, so it is read directly as Integer and has no
            ' HasValue companion.
            Return GetColumnValue(Of Integer)(Columns.PK_EncargoProdutoRelNecessidadesValor)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_EncargoProdutoRelNecessidadesValor, value)
        End Set
    End Property

    <XmlAttribute("FK_EncargoProduto")> _
    Public Property FK_EncargoProduto() As Integer
        Get
            ' Read as Integer? so that a null can be detected. Returning Nothing from an Integer
            ' property yields 0, so a null and a stored 0 look the same here; only
            ' FK_EncargoProdutoHasValue tells them apart.
            Dim tempValue = GetColumnValue(Of Integer?)(Columns.FK_EncargoProduto)
            If tempValue Is Nothing Then
                Return Nothing
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As Integer)
            ' The setter takes a plain Integer and cannot store null; set
            ' FK_EncargoProdutoHasValue to False to clear the column.
            SetColumnValue(Columns.FK_EncargoProduto, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullable companion. Reading it reports whether the column holds a value. Writing False sets
    ''' the column to null; writing True puts 0 there only if it was null and keeps any existing
    ''' value. Example: a null column set True becomes 0, while a column holding 7 set True stays 7.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EncargoProdutoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_EncargoProduto) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of Integer?)(Columns.FK_EncargoProduto) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.FK_EncargoProduto, Nothing)
            ElseIf (value = True And Not exists) Then
                SetColumnValue(Columns.FK_EncargoProduto, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_RelacaoNecessidadesValor")> _
    Public Property FK_RelacaoNecessidadesValor() As Integer
        Get
            ' Same null handling as FK_EncargoProduto: a null reads as 0.
            Dim tempValue = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadesValor)
            If tempValue Is Nothing Then
                Return Nothing
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_RelacaoNecessidadesValor, value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as FK_EncargoProdutoHasValue: False clears the column to null, and True fills
    ''' in 0 only when it is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_RelacaoNecessidadesValorHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadesValor) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadesValor) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor, Nothing)
            ElseIf (value = True And Not exists) Then
                SetColumnValue(Columns.FK_RelacaoNecessidadesValor, 0)
            End If
        End Set
    End Property

    <XmlAttribute("QuantidadeUsada")> _
    Public Property QuantidadeUsada() As Double
        Get
            ' A null quantity reads as 0.0; check QuantidadeUsadaHasValue to tell it apart from a
            ' real zero.
            Dim tempValue = GetColumnValue(Of Double?)(Columns.QuantidadeUsada)
            If tempValue Is Nothing Then
                Return Nothing
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.QuantidadeUsada, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the quantity to null; True stores 0 only when the column is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property QuantidadeUsadaHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.QuantidadeUsada) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of Double?)(Columns.QuantidadeUsada) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.QuantidadeUsada, Nothing)
            ElseIf (value = True And Not exists) Then
                SetColumnValue(Columns.QuantidadeUsada, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' DateTime cannot be Nothing, so a null date reads as 1 January 1900; that sentinel is
            ' what callers and Filter comparisons see.
            Dim tempValue = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If tempValue Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of DateTime?)(Columns.CreatedOn) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf (value = True And Not exists) Then
                ' Turning this on for an empty column stores the same 1900-01-01 date the getter
                ' already returns for null, so the value read does not change, only the stored
                ' one.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            ' String is a reference type, so this column has no HasValue companion.
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same 1900-01-01 fallback for a null as CreatedOn.
            Dim tempValue = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If tempValue Is Nothing Then
                Return New DateTime(1900, 1, 1)
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as CreatedOnHasValue, including filling in 1900-01-01 when set True on an empty
    ''' column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of DateTime?)(Columns.ModifiedOn) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf (value = True And Not exists) Then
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

    <XmlAttribute("ValorAcertoIvaEncargo")> _
    Public Property ValorAcertoIvaEncargo() As Double
        Get
            ' A null reads as 0.0, as for QuantidadeUsada.
            Dim tempValue = GetColumnValue(Of Double?)(Columns.ValorAcertoIvaEncargo)
            If tempValue Is Nothing Then
                Return Nothing
            Else
                Return tempValue
            End If
        End Get
        Set(ByVal value As Double)
            SetColumnValue(Columns.ValorAcertoIvaEncargo, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column to null; True stores 0 only when the column is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ValorAcertoIvaEncargoHasValue() As Boolean
        Get
            If GetColumnValue(Of Double?)(Columns.ValorAcertoIvaEncargo) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim exists = GetColumnValue(Of Double?)(Columns.ValorAcertoIvaEncargo) IsNot Nothing
            If (Not value) Then
                SetColumnValue(Columns.ValorAcertoIvaEncargo, Nothing)
            ElseIf (value = True And Not exists) Then
                SetColumnValue(Columns.ValorAcertoIvaEncargo, 0)
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_EncargoProduto As Integer, ByVal varFK_RelacaoNecessidadesValor As Integer, ByVal varQuantidadeUsada As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varValorAcertoIvaEncargo As Double)
        ' The default constructor marks the record new, so Save inserts it. The key is left unset
        ' because the column is auto-increment.
        Dim item As New M_EncargoProdutoRelNecessidadesValor()
        ' Every column is assigned from a non-nullable argument, so this helper cannot store null
        ' in any numeric or date column; an argument of 0 is saved as 0.
        item.FK_EncargoProduto = varFK_EncargoProduto
        item.FK_RelacaoNecessidadesValor = varFK_RelacaoNecessidadesValor
        item.QuantidadeUsada = varQuantidadeUsada
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.ValorAcertoIvaEncargo = varValorAcertoIvaEncargo

        ' Save receives the name of the user behind the current web request when there is one,
        ' otherwise the name of the current thread's principal.
        If (HttpContext.Current IsNot Nothing) Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_EncargoProdutoRelNecessidadesValor As Integer, ByVal varFK_EncargoProduto As Integer, ByVal varFK_RelacaoNecessidadesValor As Integer, ByVal varQuantidadeUsada As Double, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varValorAcertoIvaEncargo As Double)
        ' Builds a fresh object instead of loading the row, so the update writes every column from
        ' the arguments and keeps none of the row's current values.
        Dim item As New M_EncargoProdutoRelNecessidadesValor()
        item.PK_EncargoProdutoRelNecessidadesValor = varPK_EncargoProdutoRelNecessidadesValor
        item.FK_EncargoProduto = varFK_EncargoProduto
        item.FK_RelacaoNecessidadesValor = varFK_RelacaoNecessidadesValor
        item.QuantidadeUsada = varQuantidadeUsada
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.ValorAcertoIvaEncargo = varValorAcertoIvaEncargo
        ' Clearing IsNew makes Save update the row identified by the primary key set above,
        ' instead of inserting a new one.
        item.IsNew = False

        If (HttpContext.Current IsNot Nothing) Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_EncargoProdutoRelNecessidadesValorColumn() As TableSchema.TableColumn
        Get
            ' Returns the column by its position in the schema, which follows the Add order in
            ' GetTableSchema; index 0 is the primary key.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EncargoProdutoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FK_RelacaoNecessidadesValorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property QuantidadeUsadaColumn() As TableSchema.TableColumn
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

    Public Shared ReadOnly Property ValorAcertoIvaEncargoColumn() As TableSchema.TableColumn
        Get
            ' Index 8 is the last column added in GetTableSchema.
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Holds the column names as shared strings. Every property getter and setter uses them as
    ''' keys, so each must equal the ColumnName given in GetTableSchema exactly.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_EncargoProdutoRelNecessidadesValor As String = "PK_EncargoProdutoRelNecessidadesValor"
        Public Shared FK_EncargoProduto As String = "FK_EncargoProduto"
        Public Shared FK_RelacaoNecessidadesValor As String = "FK_RelacaoNecessidadesValor"
        Public Shared QuantidadeUsada As String = "QuantidadeUsada"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared ValorAcertoIvaEncargo As String = "ValorAcertoIvaEncargo"

    End Structure
#End Region
End Class
End Namespace
