' Maps one row of the dbo table M_AtasOutrosElementos, reached through the
' SubSonicProviderContabilidade provider, onto a SubSonic ActiveRecord. GetTableSchema builds the
' column metadata once, stores it in BaseSchema and registers it with the provider. Every
' constructor calls it before loading or defaulting, and the Schema property and the column
' accessors call it on demand, so metadata exists before any row is read or written. Typed
' properties read and write values by the names in the Columns structure; nullable integer and
' date columns appear as a plain value plus a HasValue flag. The shared Insert and Update methods
' fill a fresh instance from their arguments and save it under the current web or thread user
' name.
Imports SubSonic
Imports System.Web
Imports System.Xml.Serialization
Namespace DALContab
''' <summary>
''' Serializable plus the XmlAttribute markers on the value properties let an instance travel as
''' attributes, while the XmlIgnore HasValue flags stay out of that output.
''' </summary>
<Serializable()> _
Public Class M_AtasOutrosElementos
    Inherits ActiveRecord(Of M_AtasOutrosElementos)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' The schema has to be built first because defaulting and saving work from its column list.
    ''' MarkNew then flags the record as unsaved, so a later Save inserts rather than updates.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' When useDatabaseDefaults is False no defaults are applied at all, unlike the parameterless
    ''' constructor, which always runs SetDefaults; in both cases the record is marked new.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Kept as a separate step so the parameterless, key and parameter constructors share the same
    ''' defaulting call before they mark or load the record.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' The record is not marked new here; whether it counts as existing is left to LoadByKey, which
    ''' looks up the row by the primary key column.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' columnName must be a column name from the schema, such as a value from the Columns
    ''' structure, for the lookup to match a column.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Safe to call repeatedly, since GetTableSchema does nothing once the schema is initialized;
    ''' that is why every constructor can call it without rebuilding the columns.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Builds the schema lazily, so shared callers such as CreateQuery and the column accessors
    ''' work even before any instance has been created.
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
    ''' The order in which columns are added fixes their positions, and the shared column accessors
    ''' further down read them back by index 0 to 11. Inserting or reordering a column here shifts
    ''' those indexes, so both places must change together.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            Dim schemaTable As TableSchema.Table
            ' The provider name given here must match the one used to register the schema at the
            ' end of this method, or queries will look in a provider that lacks this table.
            schemaTable = New TableSchema.Table("M_AtasOutrosElementos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schemaTable.Columns = New TableSchema.TableColumnCollection
            schemaTable.SchemaName = "dbo"

            ' The only primary key, auto-incremented and not nullable, so the database assigns it
            ' on insert and Update identifies the row by it.
            Dim colvarPK_AtasOutrosElementos As New TableSchema.TableColumn(schemaTable)
            colvarPK_AtasOutrosElementos.ColumnName = "PK_AtasOutrosElementos"
            colvarPK_AtasOutrosElementos.DataType = DbType.Int32
            colvarPK_AtasOutrosElementos.MaxLength = 0
            colvarPK_AtasOutrosElementos.AutoIncrement = True
            colvarPK_AtasOutrosElementos.IsNullable = False
            colvarPK_AtasOutrosElementos.IsPrimaryKey = True
            colvarPK_AtasOutrosElementos.IsForeignKey = False
            colvarPK_AtasOutrosElementos.IsReadOnly = False
            schemaTable.Columns.Add(colvarPK_AtasOutrosElementos)
            ' Nullable integer; a database null surfaces as 0 through FK_Ata and as False through
            ' FK_AtaHasValue.
            Dim colvarFK_Ata As New TableSchema.TableColumn(schemaTable)
            colvarFK_Ata.ColumnName = "FK_Ata"
            colvarFK_Ata.DataType = DbType.Int32
            colvarFK_Ata.MaxLength = 0
            colvarFK_Ata.AutoIncrement = False
            colvarFK_Ata.IsNullable = True
            colvarFK_Ata.IsPrimaryKey = False
            colvarFK_Ata.IsForeignKey = False
            colvarFK_Ata.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Ata)
            ' AnsiString maps to a non-Unicode string type, capped at 255 characters, the same as
            ' Nome and EMail.
            Dim colvarFuncao As New TableSchema.TableColumn(schemaTable)
            colvarFuncao.ColumnName = "Funcao"
            colvarFuncao.DataType = DbType.AnsiString
            colvarFuncao.MaxLength = 255
            colvarFuncao.AutoIncrement = False
            colvarFuncao.IsNullable = True
            colvarFuncao.IsPrimaryKey = False
            colvarFuncao.IsForeignKey = False
            colvarFuncao.IsReadOnly = False
            schemaTable.Columns.Add(colvarFuncao)
            Dim colvarNome As New TableSchema.TableColumn(schemaTable)
            colvarNome.ColumnName = "Nome"
            colvarNome.DataType = DbType.AnsiString
            colvarNome.MaxLength = 255
            colvarNome.AutoIncrement = False
            colvarNome.IsNullable = True
            colvarNome.IsPrimaryKey = False
            colvarNome.IsForeignKey = False
            colvarNome.IsReadOnly = False
            schemaTable.Columns.Add(colvarNome)
            Dim colvarFK_Utilizador As New TableSchema.TableColumn(schemaTable)
            colvarFK_Utilizador.ColumnName = "FK_Utilizador"
            colvarFK_Utilizador.DataType = DbType.Int32
            colvarFK_Utilizador.MaxLength = 0
            colvarFK_Utilizador.AutoIncrement = False
            colvarFK_Utilizador.IsNullable = True
            colvarFK_Utilizador.IsPrimaryKey = False
            colvarFK_Utilizador.IsForeignKey = False
            colvarFK_Utilizador.IsReadOnly = False
            schemaTable.Columns.Add(colvarFK_Utilizador)
            Dim colvarEMail As New TableSchema.TableColumn(schemaTable)
            colvarEMail.ColumnName = "EMail"
            colvarEMail.DataType = DbType.AnsiString
            colvarEMail.MaxLength = 255
            colvarEMail.AutoIncrement = False
            colvarEMail.IsNullable = True
            colvarEMail.IsPrimaryKey = False
            colvarEMail.IsForeignKey = False
            colvarEMail.IsReadOnly = False
            schemaTable.Columns.Add(colvarEMail)
            ' The audit columns pair nullable DateTime values with AnsiString user names capped at
            ' 250, unlike the 255 used by the data text columns.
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
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarModifiedBy)
            Dim colvarDeletedOn As New TableSchema.TableColumn(schemaTable)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedOn)
            Dim colvarDeletedBy As New TableSchema.TableColumn(schemaTable)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schemaTable.Columns.Add(colvarDeletedBy)

            ' From here the built table is shared by every instance. It is also registered under
            ' its table name with the provider, so provider-level queries can resolve the table.
            BaseSchema = schemaTable
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_AtasOutrosElementos", schemaTable)
        End If
    End Sub

    ''' <summary>
    ''' Goes through Schema rather than BaseSchema, so the schema is built first if no instance has
    ''' triggered it yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function
#End Region

#Region "Props"
    <XmlAttribute("PK_AtasOutrosElementos")> _
    Public Property PK_AtasOutrosElementos() As Integer
        Get
            ' The primary key column is not nullable, so it is read as a plain Integer with no
            ' HasValue companion.
            Return MyBase.GetColumnValue(Of Integer)(Columns.PK_AtasOutrosElementos)
        End Get
        Set(value As Integer)
            MyBase.SetColumnValue(Columns.PK_AtasOutrosElementos, value)
        End Set
    End Property

    <XmlAttribute("FK_Ata")> _
    Public Property FK_Ata() As Integer
        Get
            ' A null column becomes 0, so 0 cannot tell a missing link from a stored 0. For
            ' example, a null FK_Ata reads as 0 here while FK_AtaHasValue returns False.
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Ata)
            Return If(x, 0)
        End Get
        Set(value As Integer)
            MyBase.SetColumnValue(Columns.FK_Ata, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting False writes null. Setting True writes 0 only when the column is currently null and
    ''' leaves an existing value alone, so a stored 7 stays 7.
    ''' </summary>
    <XmlIgnore()>
    Public Property FK_AtaHasValue() As Boolean
        Get
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Ata)
            Return x.HasValue
        End Get
        Set(value As Boolean)
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Ata)
            If value = False Then
                MyBase.SetColumnValue(Columns.FK_Ata, Nothing)
            ElseIf value And x Is Nothing Then
                MyBase.SetColumnValue(Columns.FK_Ata, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Funcao")> _
    Public Property Funcao() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.Funcao)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.Funcao, value)
        End Set
    End Property

    <XmlAttribute("Nome")> _
    Public Property Nome() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.Nome)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.Nome, value)
        End Set
    End Property

    <XmlAttribute("FK_Utilizador")> _
    Public Property FK_Utilizador() As Integer
        Get
            ' Same null-to-0 mapping as FK_Ata; check FK_UtilizadorHasValue to tell null from a
            ' stored 0.
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Utilizador)
            Return If(x, 0)
        End Get
        Set(value As Integer)
            MyBase.SetColumnValue(Columns.FK_Utilizador, value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as FK_AtaHasValue: False clears the column to null, and True fills in 0 only
    ''' where the column is null.
    ''' </summary>
    <XmlIgnore()>
    Public Property FK_UtilizadorHasValue() As Boolean
        Get
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Utilizador)
            Return x.HasValue
        End Get
        Set(value As Boolean)
            Dim x As Integer? = MyBase.GetColumnValue(Of Integer?)(Columns.FK_Utilizador)
            If value = False Then
                MyBase.SetColumnValue(Columns.FK_Utilizador, Nothing)
            ElseIf value And x Is Nothing Then
                MyBase.SetColumnValue(Columns.FK_Utilizador, 0)
            End If
        End Set
    End Property

    <XmlAttribute("EMail")> _
    Public Property EMail() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.EMail)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.EMail, value)
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            ' A null date reads as the fixed fallback DateTime built below rather than failing.
            ' Callers that need to tell null from a real date must use CreatedOnHasValue, because
            ' the fallback is an ordinary date value.
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            Return If(x, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            MyBase.SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null column stores the same fallback date the getter returns, so the
    ''' getter's result does not change but the column is no longer null.
    ''' </summary>
    <XmlIgnore()>
    Public Property CreatedOnHasValue() As Boolean
        Get
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            Return x.HasValue
        End Get
        Set(value As Boolean)
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If value = False Then
                MyBase.SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And x Is Nothing Then
                MyBase.SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property CreatedBy() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            ' Same fallback-date rule as CreatedOn; ModifiedOnHasValue tells a real null apart
            ' from it.
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            Return If(x, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            MyBase.SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column to null; True writes the fallback date only when the column is null.
    ''' </summary>
    <XmlIgnore()>
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            Return x.HasValue
        End Get
        Set(value As Boolean)
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If value = False Then
                MyBase.SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And x Is Nothing Then
                MyBase.SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            ' Same fallback-date rule as CreatedOn; DeletedOnHasValue tells a real null apart from
            ' it.
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            Return If(x, New DateTime(1900, 1, 1))
        End Get
        Set(value As DateTime)
            MyBase.SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column to null; True writes the fallback date only when the column is null.
    ''' </summary>
    <XmlIgnore()>
    Public Property DeletedOnHasValue() As Boolean
        Get
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            Return x.HasValue
        End Get
        Set(value As Boolean)
            Dim x As DateTime? = MyBase.GetColumnValue(Of DateTime?)(Columns.DeletedOn)
            If value = False Then
                MyBase.SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And x Is Nothing Then
                MyBase.SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("DeletedBy")> _
    Public Property DeletedBy() As String
        Get
            Return MyBase.GetColumnValue(Of String)(Columns.DeletedBy)
        End Get
        Set(value As String)
            MyBase.SetColumnValue(Columns.DeletedBy, value)
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Every nullable column receives a plain Integer or DateTime here, so a row inserted through
    ''' this method never has null in FK_Ata, FK_Utilizador or the date columns. Callers wanting
    ''' nulls must build an instance and use the HasValue setters instead.
    ''' </summary>
    Public Shared Sub Insert(varFK_Ata As Integer, _
                             varFuncao As String, _
                             varNome As String, _
                             varFK_Utilizador As Integer, _
                             varEMail As String, _
                             varCreatedOn As DateTime, _
                             varCreatedBy As String, _
                             varModifiedOn As DateTime, _
                             varModifiedBy As String, _
                             varDeletedOn As DateTime, _
                             varDeletedBy As String)
        ' The parameterless constructor marks the item new, so the Save below inserts a row and
        ' the database assigns PK_AtasOutrosElementos.
        Dim item As New M_AtasOutrosElementos()
        item.FK_Ata = varFK_Ata
        item.Funcao = varFuncao
        item.Nome = varNome
        item.FK_Utilizador = varFK_Utilizador
        item.EMail = varEMail
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

        ' A web request saves under the request's authenticated user name; outside a request, such
        ' as in a service or test, it falls back to the thread's principal.
        If Not HttpContext.Current Is Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' The row is never read first: the given values overwrite every column of the row with that
    ''' primary key, including the audit columns. Callers must therefore pass the values to keep,
    ''' not only those that changed.
    ''' </summary>
    Public Shared Sub Update(varPK_AtasOutrosElementos As Integer, _
                             varFK_Ata As Integer, _
                             varFuncao As String, _
                             varNome As String, _
                             varFK_Utilizador As Integer, _
                             varEMail As String, _
                             varCreatedOn As DateTime, _
                             varCreatedBy As String, _
                             varModifiedOn As DateTime, _
                             varModifiedBy As String, _
                             varDeletedOn As DateTime, _
                             varDeletedBy As String)
        ' A fresh instance carries no loaded state, so the object alone cannot tell whether a row
        ' with this key exists.
        Dim item As New M_AtasOutrosElementos()
        item.PK_AtasOutrosElementos = varPK_AtasOutrosElementos
        item.FK_Ata = varFK_Ata
        item.Funcao = varFuncao
        item.Nome = varNome
        item.FK_Utilizador = varFK_Utilizador
        item.EMail = varEMail
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Required because the constructor marked the item new; without this line Save would
        ' insert a second row instead of updating the keyed one.
        item.IsNew = False

        ' Same user-name choice as Insert: the web request's user when a request is present,
        ' otherwise the thread's principal.
        If Not HttpContext.Current Is Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Each accessor returns its column by position, so these indexes only stay right while the
    ''' column order in GetTableSchema is unchanged; for example, index 0 is the primary key because
    ''' it is added first.
    ''' </summary>
    Public Shared ReadOnly Property PK_AtasOutrosElementosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property FK_AtaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property FuncaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property FK_UtilizadorColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property EMailColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

    ''' <summary>
    ''' Holds the column names passed to GetColumnValue, SetColumnValue and LoadByParam; each one
    ''' must match a ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' Present because a Visual Basic structure must declare at least one instance variable;
        ''' all the column names are shared fields.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_AtasOutrosElementos As String = "PK_AtasOutrosElementos"
        Public Shared FK_Ata As String = "FK_Ata"
        Public Shared Funcao As String = "Funcao"
        Public Shared Nome As String = "Nome"
        Public Shared FK_Utilizador As String = "FK_Utilizador"
        Public Shared EMail As String = "EMail"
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
