' Maps rows of the dbo.D_DestinatarioSaida table to a typed ActiveRecord and gives a matching
' collection that filters loaded lists in memory. The column schema is built once per type, stored
' in BaseSchema and registered with the SubSonicProviderContabilidade provider, and every
' constructor and shared Schema access triggers that build first. Typed properties read and write
' column values by the names in the Columns structure, and each nullable non-string column has a
' HasValue companion, because the typed getters turn null into a fixed fallback. The shared Insert
' and Update methods fill a fresh record from arguments and save it under the current web or
' thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the D_DestinatarioSaida class.
''' </summary>
<Serializable()> _
Public Class D_DestinatarioSaidaCollection
    Inherits ActiveList(Of D_DestinatarioSaida, D_DestinatarioSaidaCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' An item is dropped on the first Equals clause it fails, and its remaining clauses are then
    ''' skipped; clauses with other comparisons never drop anything.
    ''' </summary>
    Public Function Filter() As D_DestinatarioSaidaCollection
        ' Iterating backwards means Remove only shifts items that were already checked, so index i
        ' never skips an unchecked record.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_DestinatarioSaida = Me(i)
            For Each col As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                ' The clause's ColumnName is looked up as a public property name, so it matches
                ' only when spelled like a property here, such as "Ativo".
                Dim colValue As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
                If colValue.CanRead Then
                    Dim val As Object = colValue.GetValue(item, Nothing)
                    Select Case col.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares boxed values by type and value: Int32 5
                            ' equals Int32 5, but Int32 5 does not equal Int64 5, so a clause
                            ' value of another numeric type removes the item.
                            If Not Object.Equals(val, col.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

''' <summary>
''' This is an ActiveRecord class which wraps the D_DestinatarioSaida table.
''' </summary>
<Serializable()> _
Public Class D_DestinatarioSaida
    Inherits ActiveRecord(Of D_DestinatarioSaida)
    ''' <summary>
    ''' SetSQLProps runs first so the schema exists before defaults are applied and the record is
    ''' flagged as new.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' With useDatabaseDefaults False no defaults are applied at all; with True, ForceDefaults is
    ''' called instead of SetDefaults.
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
    ''' Builds the schema and applies defaults before loading the row whose primary key equals
    ''' keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads by any column name and value rather than by the key, after the same schema and default
    ''' setup.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared, so every constructor can call it cheaply: GetTableSchema does nothing once
    ''' IsSchemaInitialized is true.
    ''' </summary>
    Protected Overloads Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema on first access, so shared members such as CreateQuery and the column
    ''' properties work without any instance being created.
    ''' </summary>
    Public Overloads Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property

    ''' <summary>
    ''' Columns are added in a fixed order, and the column properties below read them by that
    ''' position, so inserting a column here shifts every later index.
    ''' </summary>
    Private Overloads Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schemaTable As New TableSchema.Table("D_DestinatarioSaida", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection()
            schemaTable.SchemaName = "dbo"
            'columns
            Dim colvarPK_DestinatarioSaida As New TableSchema.TableColumn(schemaTable)
            colvarPK_DestinatarioSaida.ColumnName = "PK_DestinatarioSaida"
            colvarPK_DestinatarioSaida.DataType = DbType.Int32
            colvarPK_DestinatarioSaida.MaxLength = 0
            ' The key is generated by the database and can never be null.
            colvarPK_DestinatarioSaida.AutoIncrement = True
            colvarPK_DestinatarioSaida.IsNullable = False
            colvarPK_DestinatarioSaida.IsPrimaryKey = True
            colvarPK_DestinatarioSaida.IsForeignKey = False
            colvarPK_DestinatarioSaida.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_DestinatarioSaida)

            Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
            colvarFK_Escola.ColumnName = "FK_Escola"
            colvarFK_Escola.DataType = DbType.Int32
            colvarFK_Escola.MaxLength = 0
            colvarFK_Escola.AutoIncrement = False
            colvarFK_Escola.IsNullable = True
            colvarFK_Escola.IsPrimaryKey = False
            colvarFK_Escola.IsForeignKey = False
            colvarFK_Escola.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Escola)

            Dim colvarDestinatario As New TableSchema.TableColumn(schemaTable)
            colvarDestinatario.ColumnName = "Destinatario"
            colvarDestinatario.DataType = DbType.AnsiString
            ' Only the string columns carry a length: 255 here, 100 for CreatedBy and ModifiedBy,
            ' and 0 for every other type.
            colvarDestinatario.MaxLength = 255
            colvarDestinatario.AutoIncrement = False
            colvarDestinatario.IsNullable = True
            colvarDestinatario.IsPrimaryKey = False
            colvarDestinatario.IsForeignKey = False
            colvarDestinatario.IsReadOnly = False
            schemaTable.Columns.Add(colvarDestinatario)

            Dim colvarAtivo As New TableSchema.TableColumn(schemaTable)
            colvarAtivo.ColumnName = "Ativo"
            colvarAtivo.DataType = DbType.Boolean
            colvarAtivo.MaxLength = 0
            colvarAtivo.AutoIncrement = False
            colvarAtivo.IsNullable = True
            colvarAtivo.IsPrimaryKey = False
            colvarAtivo.IsForeignKey = False
            colvarAtivo.IsReadOnly = False
            schemaTable.Columns.Add(colvarAtivo)

            Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
            colvarCreatedOn.ColumnName = "CreatedOn"
            colvarCreatedOn.DataType = DbType.DateTime
            colvarCreatedOn.MaxLength = 0
            colvarCreatedOn.AutoIncrement = False
            colvarCreatedOn.IsNullable = True
            colvarCreatedOn.IsPrimaryKey = False
            colvarCreatedOn.IsForeignKey = False
            colvarCreatedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedOn)

            Dim colvarCreatedBy As New TableSchema.TableColumn(schemaTable)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 100
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarCreatedBy)

            Dim colvarModifiedOn As New TableSchema.TableColumn(schemaTable)
            colvarModifiedOn.ColumnName = "ModifiedOn"
            colvarModifiedOn.DataType = DbType.DateTime
            colvarModifiedOn.MaxLength = 0
            colvarModifiedOn.AutoIncrement = False
            colvarModifiedOn.IsNullable = True
            colvarModifiedOn.IsPrimaryKey = False
            colvarModifiedOn.IsForeignKey = False
            colvarModifiedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedOn)

            Dim colvarModifiedBy As New TableSchema.TableColumn(schemaTable)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)

            ' BaseSchema is set before registration, so the Schema property stops rebuilding from
            ' this point.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_DestinatarioSaida", schemaTable)
        End If
    End Sub
    ''' <summary>
    ''' Reading Schema here builds the schema if nothing else has done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#Region "Columns"
    ''' <summary>
    ''' Gets or sets the value for PK_DestinatarioSaida
    ''' </summary>
    <XmlAttribute("PK_DestinatarioSaida")> _
    Public Property PK_DestinatarioSaida() As Int32
        Get
            Return GetColumnValue(Of Int32)(Columns.PK_DestinatarioSaida)
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.PK_DestinatarioSaida, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for FK_Escola
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Int32
        Get
            ' A null column comes back as Nothing, which becomes 0 for the Int32 return type, so a
            ' null FK_Escola and a stored 0 read the same; FK_EscolaHasValue tells them apart.
            Dim result As Integer?
            result = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Not result Is Nothing Then
                Return result
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Int32)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Kept out of serialized XML. Setting False writes null; setting True writes 0 only when the
    ''' column is null and leaves an existing value alone.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Int32? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If value = False Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And Not tmpValue.HasValue Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for Destinatario
    ''' </summary>
    <XmlAttribute("Destinatario")> _
    Public Property Destinatario() As String
        Get
            Return GetColumnValue(Of String)(Columns.Destinatario)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Destinatario, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for Ativo
    ''' </summary>
    <XmlAttribute("Ativo")> _
    Public Property Ativo() As Boolean
        Get
            ' A null Ativo is reported as False, so only AtivoHasValue shows whether a value was
            ' ever stored.
            Dim result As Boolean?
            result = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If Not result Is Nothing Then
                Return result
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            SetColumnValue(Columns.Ativo, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null column stores False, the same value the getter already showed, so
    ''' only the null state changes.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AtivoHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of Boolean?)(Columns.Ativo) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As Boolean? = GetColumnValue(Of Boolean?)(Columns.Ativo)
            If value = False Then
                SetColumnValue(Columns.Ativo, Nothing)
            ElseIf value And Not tmpValue.HasValue Then
                SetColumnValue(Columns.Ativo, False)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for CreatedOn
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null CreatedOn reads as 1900-01-01 rather than failing on the non-nullable
            ' DateTime return.
            Dim result As DateTime?
            result = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Not result Is Nothing Then
                Return result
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
            Return If(GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not tmpValue.HasValue Then
                ' Stores the same 1900-01-01 fallback the getter returns for null, so the visible
                ' value stays the same while the column stops being null.
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for CreatedBy
    ''' </summary>
    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for ModifiedOn
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' A null ModifiedOn reads as 1900-01-01, the same fallback that CreatedOn uses.
            Dim result As DateTime?
            result = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Not result Is Nothing Then
                Return result
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as CreatedOnHasValue: False writes null, and True writes 1900-01-01 only when the
    ''' column is empty.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return If(GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing, False, True)
        End Get
        Set(ByVal value As Boolean)
            Dim tmpValue As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not tmpValue.HasValue Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the value for ModifiedBy
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

#End Region

#Region "Inserts"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_Escola As Int32, ByVal varDestinatario As String, ByVal varAtivo As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The new record gets default values, which every argument then overwrites; because
        ' varFK_Escola is Int32, an inserted FK_Escola is never null.
        Dim item As New D_DestinatarioSaida()
        item.FK_Escola = varFK_Escola
        item.Destinatario = varDestinatario
        item.Ativo = varAtivo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' A web request's user is preferred; outside a request, the thread principal's name is
        ' used for the save instead.
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
#Region "Updates"
    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DestinatarioSaida As Int32, ByVal varFK_Escola As Int32, ByVal varDestinatario As String, ByVal varAtivo As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The row is not loaded first, so every column, including CreatedOn and CreatedBy, is
        ' overwritten from the arguments.
        Dim item As New D_DestinatarioSaida()
        item.PK_DestinatarioSaida = varPK_DestinatarioSaida
        item.FK_Escola = varFK_Escola
        item.Destinatario = varDestinatario
        item.Ativo = varAtivo
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        ' Clearing IsNew makes Save treat the record as an existing row keyed by
        ' PK_DestinatarioSaida instead of inserting it.
        item.IsNew = False
        If Not System.Web.HttpContext.Current Is Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Columns Struct"
    Public Shared ReadOnly Property PK_DestinatarioSaidaColumn() As TableSchema.TableColumn
        Get
            ' Index 0 is the first column added in GetTableSchema; the other properties follow the
            ' same order up to ModifiedBy at 7.
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property DestinatarioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property AtivoColumn() As TableSchema.TableColumn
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

#End Region
#Region "Columns Struct"
    ''' <summary>
    ''' Column names used as keys by every typed getter and setter.
    ''' </summary>
    Public Structure Columns

        Public x As Integer
        ''' <summary>
        ''' Each string must equal the ColumnName given in GetTableSchema, or GetColumnValue and
        ''' SetColumnValue will not find the column.
        ''' </summary>
        Public Shared PK_DestinatarioSaida As String = "PK_DestinatarioSaida"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared Destinatario As String = "Destinatario"
        Public Shared Ativo As String = "Ativo"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"

    End Structure

#End Region
End Class
End Namespace
