' Maps the dbo table M_ObjectoContrato onto a SubSonic active record and adds typed lists that can
' be filtered in memory, one for that record and one for M_PagamentoDescricao. The table schema is
' built once, stored in BaseSchema and registered with the "SubSonicProviderContabilidade"
' provider. Every constructor, CreateQuery and the typed column accessors depend on that schema.
' The properties read and write row values through GetColumnValue and SetColumnValue, keyed by the
' names in Columns. The shared Insert and Update helpers fill a new record and save it under the
' current web or thread user's name.
Imports SubSonic
Imports System.ComponentModel
Imports System.Linq
Imports System.Xml.Serialization
Imports System.Web

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_ObjectoContrato class.
''' </summary>
<Serializable()> _
Public Class M_ObjectoContratoCollection
    Inherits ActiveList(Of M_ObjectoContrato, M_ObjectoContratoCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Changes this list in place and returns it, removing each item that fails any collected
    ''' where. Only Comparison.Equals is tested, so wheres with any other comparison never remove
    ''' anything.
    ''' </summary>
    Public Function Filter() As M_ObjectoContratoCollection
        ' Walks backwards so a removal does not shift the items still to be visited. For example,
        ' with Descricao values "A","B","A" and a where Descricao Equals "A", index 2 stays, index
        ' 1 is removed and index 0 stays, leaving two items.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_ObjectoContrato = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                ' Each where's ColumnName has to match a public property name on the item type,
                ' because pi is used directly.
                Dim pi = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares runtime types, so an Integer property
                            ' never equals a Long parameter holding the same number.
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select

                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining wheres are not evaluated.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
''' <summary>
''' <para>No description could be found for the table [M_ObjectoContrato].</para>
''' </summary>
<Serializable()> _
Public Class M_ObjectoContrato
    Inherits ActiveRecord(Of M_ObjectoContrato)

#Region " Constructors "

    ''' <summary>
    ''' Applies the defaults through SetDefaults, then marks the record new so that saving it
    ''' inserts a row.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With False, no defaults are applied at all. With True, ForceDefaults is used instead of the
    ''' SetDefaults path taken by the parameterless constructor.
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
    ''' Loads an existing row by primary key. MarkNew is not called, so the record is not flagged as
    ''' new by this constructor.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching a single column against a value.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

    ''' <summary>
    ''' Called first by every constructor so that BaseSchema exists before any column value is
    ''' touched.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#Region " Schema and Query Accessor  "

    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' Lazily builds the schema the first time a shared member needs it.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    Private Shared Sub GetTableSchema()
        ' The guard keeps the schema from being rebuilt and registered again once it is
        ' initialized.
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_ObjectoContrato", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order, and the Typed Columns accessors read them back
            ' by index 0 to 7, so adding or reordering columns here also changes what those
            ' accessors return.
            schema.Columns = New TableSchema.TableColumnCollection
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPK_ObjectoContrato As New TableSchema.TableColumn(schema)
            colvarPK_ObjectoContrato.ColumnName = "PK_ObjectoContrato"
            colvarPK_ObjectoContrato.DataType = DbType.Int32
            colvarPK_ObjectoContrato.MaxLength = 0
            ' The key is auto-increment, so Insert leaves it unset and the database assigns it.
            colvarPK_ObjectoContrato.AutoIncrement = True
            colvarPK_ObjectoContrato.IsNullable = False
            colvarPK_ObjectoContrato.IsPrimaryKey = True
            colvarPK_ObjectoContrato.IsForeignKey = False
            colvarPK_ObjectoContrato.IsReadOnly = False

            schema.Columns.Add(colvarPK_ObjectoContrato)

            Dim colvarDescricao As New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            colvarDescricao.DataType = DbType.AnsiString
            ' Each AnsiString column in this table is limited to 250 characters and is nullable.
            colvarDescricao.MaxLength = 250
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False

            schema.Columns.Add(colvarDescricao)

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

            ' BaseSchema is assigned before the provider registration, so Schema returns this
            ' instance from here on.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_ObjectoContrato", schema)
        End If
    End Sub

    ''' <summary>
    ''' Reading Schema here builds the table definition if it does not exist yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region " Props "

    <XmlAttribute("PK_ObjectoContrato")> _
    Public Property PK_ObjectoContrato As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_ObjectoContrato)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_ObjectoContrato, value)
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn As DateTime
        Get
            ' A null column is reported as 1900-01-01 instead of failing the conversion to a
            ' non-nullable DateTime.
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

            If Not val.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                ' The getter cannot tell a stored 1900-01-01 from a null column; CreatedOnHasValue
                ' tells them apart.
                Return CType(val, DateTime)
            End If

        End Get
        Set(ByVal value As DateTime)
            ' Assigning 1900-01-01 stores it as a real date; the column only becomes null through
            ' CreatedOnHasValue = False.
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Not serialized to XML. It exposes and controls whether CreatedOn is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)

            ' False clears the column to null. True stores 1900-01-01 only when the column is null
            ' and leaves an existing date unchanged.
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn As DateTime
        Get
            ' Same null-to-1900-01-01 mapping as CreatedOn.
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

            If Not val.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CType(val, DateTime)
            End If

        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ModifiedOnHasValue As Boolean
        Get
            ' Reports whether ModifiedOn is stored as non-null.
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)

            ' False nulls the column, and True fills only a null with 1900-01-01.
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn As DateTime
        Get
            ' Same null-to-1900-01-01 mapping as CreatedOn.
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

            If Not val.HasValue Then
                Return New DateTime(1900, 1, 1)
            Else
                Return CType(val, DateTime)
            End If

        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property DeletedOnHasValue As Boolean
        Get
            ' Reports whether DeletedOn is stored as non-null.
            If GetColumnValue(Of DateTime?)(Columns.DeletedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim val As Date? = GetColumnValue(Of DateTime?)(Columns.DeletedOn)

            ' False nulls the column, and True fills only a null with 1900-01-01.
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not val.HasValue Then
                SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy As String
        Get
            Return GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region " ForeignKey Properties "

#End Region

#Region " Columns Struct "
    ''' <summary>
    ''' Holds the column names used as keys by every property accessor and matching the ColumnName
    ''' values in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        Dim x As Integer
        Public Shared PK_ObjectoContrato As String = "PK_ObjectoContrato"
        Public Shared Descricao As String = "Descricao"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"

    End Structure

#End Region

#Region " Shared Query Methods "

    ''' <summary>
    ''' Because the date parameters are non-nullable DateTime values, each date column is written
    ''' with the given value and never null through this helper.
    ''' </summary>
    Public Shared Sub Insert(ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' The parameterless constructor marks the record new, so Save inserts a row and the
        ' database assigns PK_ObjectoContrato.
        Dim item As New M_ObjectoContrato()
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' Saves under the web request user's name when there is a current HTTP context, otherwise
        ' under the current thread principal's name.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    Public Shared Sub Update(ByVal varPK_ObjectoContrato As Integer, ByVal varDescricao As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds a fresh record instead of loading the row, so every column, including the audit
        ' columns, is overwritten with the arguments.
        Dim item As New M_ObjectoContrato()
        item.PK_ObjectoContrato = varPK_ObjectoContrato
        item.Descricao = varDescricao
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Needed because the parameterless constructor marked the record new. Without this line
        ' Save would insert a new row instead of updating the row with varPK_ObjectoContrato.
        item.IsNew = False

        ' Same user-name choice as Insert.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region " Typed Columns "

    Public Shared ReadOnly Property PK_ObjectoContratoColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the first column added in GetTableSchema, PK_ObjectoContrato; each
            ' accessor below follows that order.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            ' Index 1 is Descricao.
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 2 is CreatedOn.
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            ' Index 3 is CreatedBy.
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 4 is ModifiedOn.
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            ' Index 5 is ModifiedBy.
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            ' Index 6 is DeletedOn.
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            ' Index 7 is DeletedBy, the last column added.
            Return Schema.Columns(7)
        End Get
    End Property

#End Region

End Class

''' <summary>
''' Strongly-typed collection for the M_PagamentoDescricao class.
''' </summary>
<Serializable()> _
Public Class M_PagamentoDescricaoCollection
    Inherits ActiveList(Of M_PagamentoDescricao, M_PagamentoDescricaoCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Works like the M_ObjectoContratoCollection filter: it walks backwards, tests only Equals
    ''' wheres against M_PagamentoDescricao properties found by name, removes in place and returns
    ''' this list.
    ''' </summary>
    Public Function Filter() As M_PagamentoDescricaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_PagamentoDescricao = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                ' ColumnName must match a public property of M_PagamentoDescricao.
                Dim pi = item.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select

                End If
                If remove Then
                    Me.Remove(item)
                    ' Remaining wheres for a removed item are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
