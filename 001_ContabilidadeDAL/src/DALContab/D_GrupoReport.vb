' Maps the D_GrupoReport database table to an ActiveRecord class and adds a list type that can
' prune its items in memory. The schema is built once by GetTableSchema, registered with the
' "SubSonicProviderContabilidade" provider, and reached lazily through Schema, which every
' constructor, query and column getter goes through first. Typed properties read and write column
' values by the names in the Columns structure. Nullable columns also get a HasValue companion,
' because their getters turn NULL into a fixed fallback value. The shared Insert and Update
' helpers fill a fresh record from arguments and save it under the current user's name.
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_GrupoReportReport class.
    ''' </summary>
    <Serializable()> _
    Public Class D_GrupoReportReportCollection
        Inherits ActiveList(Of D_GrupoReportReport, D_GrupoReportReportCollection)

        Public Sub New()
        End Sub


        ''' <summary>
        ''' Removes every item whose property value does not equal the value of an Equals condition
        ''' in the inherited wheres. It returns this same list, now shorter, so calls can be
        ''' chained. Example: items whose Grupo values are "A", "B" and "A", with one where Grupo =
        ''' "A", leave the two "A" items. Conditions with any other Comparison never remove
        ''' anything. Each condition's ColumnName must name a public property of the item type.
        ''' </summary>
        Public Function Filter() As D_GrupoReportReportCollection
            ' Walks from the last index down to zero, so removing the current item does not shift
            ' items that are still waiting to be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_GrupoReportReport = Me(i)
                For Each wh As Where In Me.wheres
                    ' Reset for each condition, so only the condition being checked decides
                    ' whether this item is removed.
                    Dim shouldDelete As Boolean = False
                    Dim dirtyProp As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                    If dirtyProp.CanRead Then
                        Dim val As Object = dirtyProp.GetValue(item, Nothing)
                        Select Case wh.Comparison
                            ' Only Equals is handled. Object.Equals treats two Nothing values as
                            ' equal and compares boxed values by value, so 5 matches 5 but the
                            ' string "5" does not match 5.
                            Case Comparison.Equals
                                If Not Object.Equals(val, wh.ParameterValue) Then
                                    shouldDelete = True
                                End If
                        End Select
                    End If
                    If shouldDelete Then
                        Me.Remove(item)
                        ' Once the item is gone, its remaining conditions are skipped so it is not
                        ' removed twice.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_GrupoReport table.
    ''' </summary>
    <Serializable()> _
    Public Class D_GrupoReport
        Inherits ActiveRecord(Of D_GrupoReport)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Creates a row meant for insertion. The schema must exist before defaults are applied,
        ''' and MarkNew flags the record so Save inserts it.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' Creates a new row without SetDefaults. When useDatabaseDefaults is True it calls
        ''' ForceDefaults instead; when False no defaults are applied at all.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wraps SetDefaults so that the constructors which use in-code defaults share one call.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key. It does not call MarkNew, so the loaded state
        ''' decides whether Save inserts or updates.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads the row whose columnName equals columnValue. The name should be one of the strings
        ''' in Columns.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared entry point that builds the schema. It is called at the start of every
        ''' constructor and by Schema when BaseSchema is still Nothing.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily builds the schema on first use, so the shared members below work before any
        ''' instance has been created.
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
        ''' Builds the table description once. The IsSchemaInitialized guard stops later calls from
        ''' registering the schema again. The order of Columns.Add calls sets the indexes used by
        ''' the shared column getters, 0 for PK_GrupoReport through 10 for DeletedBy, so reordering
        ''' them breaks those getters.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim tblSchema As New TableSchema.Table("D_GrupoReport", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tblSchema.Columns = New TableSchema.TableColumnCollection()
                tblSchema.SchemaName = "dbo"
                'columns

                Dim colvarPK_GrupoReport As New TableSchema.TableColumn(tblSchema)
                colvarPK_GrupoReport.ColumnName = "PK_GrupoReport"
                colvarPK_GrupoReport.DataType = DbType.Int32
                colvarPK_GrupoReport.MaxLength = 0
                ' Identity key: the database assigns it, which is why Insert never sets
                ' PK_GrupoReport.
                colvarPK_GrupoReport.AutoIncrement = True
                colvarPK_GrupoReport.IsNullable = False
                colvarPK_GrupoReport.IsPrimaryKey = True
                colvarPK_GrupoReport.IsForeignKey = False
                colvarPK_GrupoReport.IsReadOnly = False
                tblSchema.Columns.Add(colvarPK_GrupoReport)

                Dim colvarGrupo As New TableSchema.TableColumn(tblSchema)
                colvarGrupo.ColumnName = "Grupo"
                ' AnsiString is the non-Unicode string type. MaxLength 100 gives the column's
                ' character limit, while MaxLength 0 on non-string columns means no length
                ' applies.
                colvarGrupo.DataType = DbType.AnsiString
                colvarGrupo.MaxLength = 100
                colvarGrupo.AutoIncrement = False
                colvarGrupo.IsNullable = True
                colvarGrupo.IsPrimaryKey = False
                colvarGrupo.IsForeignKey = False
                colvarGrupo.IsReadOnly = False
                tblSchema.Columns.Add(colvarGrupo)

                Dim colvarCodigoInterno As New TableSchema.TableColumn(tblSchema)
                colvarCodigoInterno.ColumnName = "CodigoInterno"
                colvarCodigoInterno.DataType = DbType.Int32
                colvarCodigoInterno.MaxLength = 0
                colvarCodigoInterno.AutoIncrement = False
                colvarCodigoInterno.IsNullable = True
                colvarCodigoInterno.IsPrimaryKey = False
                colvarCodigoInterno.IsForeignKey = False
                colvarCodigoInterno.IsReadOnly = False
                tblSchema.Columns.Add(colvarCodigoInterno)

                Dim colvarGrupoOficial As New TableSchema.TableColumn(tblSchema)
                colvarGrupoOficial.ColumnName = "GrupoOficial"
                colvarGrupoOficial.DataType = DbType.Boolean
                colvarGrupoOficial.MaxLength = 0
                colvarGrupoOficial.AutoIncrement = False
                colvarGrupoOficial.IsNullable = True
                colvarGrupoOficial.IsPrimaryKey = False
                colvarGrupoOficial.IsForeignKey = False
                colvarGrupoOficial.IsReadOnly = False
                tblSchema.Columns.Add(colvarGrupoOficial)

                Dim colvarGrupoAtivo As New TableSchema.TableColumn(tblSchema)
                colvarGrupoAtivo.ColumnName = "GrupoAtivo"
                colvarGrupoAtivo.DataType = DbType.Boolean
                colvarGrupoAtivo.MaxLength = 0
                colvarGrupoAtivo.AutoIncrement = False
                colvarGrupoAtivo.IsNullable = True
                colvarGrupoAtivo.IsPrimaryKey = False
                colvarGrupoAtivo.IsForeignKey = False
                colvarGrupoAtivo.IsReadOnly = False
                tblSchema.Columns.Add(colvarGrupoAtivo)

                Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(tblSchema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(tblSchema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(tblSchema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As New TableSchema.TableColumn(tblSchema)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As New TableSchema.TableColumn(tblSchema)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False
                tblSchema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before AddSchema, so Schema returns this table even if
                ' registration with the provider fails afterwards.
                BaseSchema = tblSchema
                ' Add this table to the DataService
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_GrupoReport", tblSchema)
            End If
        End Sub

        ''' <summary>
        ''' Starts a query against this table. Reading Schema first makes sure the table description
        ''' exists.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' Serialized as an XML attribute. It reads the key as a plain Integer, so a record that
        ''' has not been saved yet shows whatever value is stored for the key column.
        ''' </summary>
        <XmlAttribute("PK_GrupoReport")> _
        Public Property PK_GrupoReport() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_GrupoReport)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_GrupoReport, value)
            End Set
        End Property

        <XmlAttribute("Grupo")> _
        Public Property Grupo() As String
            Get
                Return GetColumnValue(Of String)(Columns.Grupo)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Grupo, value)
            End Set
        End Property

        ''' <summary>
        ''' A NULL CodigoInterno reads as 0, so a stored 0 and NULL look the same here. Use
        ''' CodigoInternoHasValue to tell them apart.
        ''' </summary>
        <XmlAttribute("CodigoInterno")> _
        Public Property CodigoInterno() As Integer
            Get
                Dim temp As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
                If Not temp.HasValue Then
                    Return 0
                End If
                Return temp.Value
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.CodigoInterno, value)
            End Set
        End Property

        ''' <summary>
        ''' Left out of XML because it is derived from CodigoInterno. Setting False writes NULL.
        ''' Setting True writes 0 only if the column is currently NULL, and keeps an existing number
        ''' unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CodigoInternoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.CodigoInterno)
                If Not value Then
                    SetColumnValue(Columns.CodigoInterno, Nothing)
                ElseIf value And tempObj Is Nothing Then
                    SetColumnValue(Columns.CodigoInterno, 0)
                End If
            End Set
        End Property


        ''' <summary>
        ''' NULL reads as False; use GrupoOficialHasValue to tell NULL from a stored False.
        ''' </summary>
        <XmlAttribute("GrupoOficial")> _
        Public Property GrupoOficial() As Boolean
            Get
                Dim temp As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoOficial)
                If Not temp.HasValue Then
                    Return False
                End If
                Return temp.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.GrupoOficial, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a NULL column stores False, so the column becomes non-null but the value
        ''' read does not change. Setting False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property GrupoOficialHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoOficial) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoOficial)
                If Not value Then
                    SetColumnValue(Columns.GrupoOficial, Nothing)
                ElseIf value And tempObj Is Nothing Then
                    SetColumnValue(Columns.GrupoOficial, False)
                End If
            End Set
        End Property


        ''' <summary>
        ''' NULL reads as False; use GrupoAtivoHasValue to tell NULL from a stored False.
        ''' </summary>
        <XmlAttribute("GrupoAtivo")> _
        Public Property GrupoAtivo() As Boolean
            Get
                Dim temp As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoAtivo)
                If Not temp.HasValue Then
                    Return False
                End If
                Return temp.Value
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.GrupoAtivo, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a NULL column stores False, and an existing value stays as it is.
        ''' Setting False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property GrupoAtivoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoAtivo) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.GrupoAtivo)
                If Not value Then
                    SetColumnValue(Columns.GrupoAtivo, Nothing)
                ElseIf value And tempObj Is Nothing Then
                    SetColumnValue(Columns.GrupoAtivo, False)
                End If
            End Set
        End Property


        ''' <summary>
        ''' NULL reads as 1 January 1900, so that date is the fallback for a missing CreatedOn and
        ''' cannot be told apart from a stored value of that date without CreatedOnHasValue.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not temp.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting True on a NULL column stores 1 January 1900, the same date the getter returns
        ''' for NULL. Setting False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And tempObj Is Nothing Then
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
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

        ''' <summary>
        ''' NULL reads as 1 January 1900; use ModifiedOnHasValue to tell whether a date is really
        ''' stored.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not temp.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False stores NULL. Setting True stores 1 January 1900 only when the column is
        ''' NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And tempObj Is Nothing Then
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

        ''' <summary>
        ''' NULL reads as 1 January 1900; use DeletedOnHasValue to tell whether a date is really
        ''' stored.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As DateTime
            Get
                Dim temp As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not temp.HasValue Then
                    Return New DateTime(1900, 1, 1)
                End If
                Return temp.Value
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False stores NULL. Setting True stores 1 January 1900 only when the column is
        ''' NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim tempObj As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And tempObj Is Nothing Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property


        ''' <summary>
        ''' String columns have no fallback: NULL is returned as Nothing.
        ''' </summary>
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


#Region "Columns Struct"
        ''' <summary>
        ''' Column names used as keys by every property, by constructor lookups and by where
        ''' conditions. Each string must match a ColumnName added in GetTableSchema.
        ''' </summary>
        Public Structure Columns
            ''' <summary>
            ''' Visual Basic requires a Structure to declare at least one instance member, and this
            ''' field meets that rule. All the names themselves are Shared.
            ''' </summary>
            Dim x As Integer
            Public Shared PK_GrupoReport As String = "PK_GrupoReport"
            Public Shared Grupo As String = "Grupo"
            Public Shared CodigoInterno As String = "CodigoInterno"
            Public Shared GrupoOficial As String = "GrupoOficial"
            Public Shared GrupoAtivo As String = "GrupoAtivo"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"
            Public Shared DeletedOn As String = "DeletedOn"
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region

#Region ""

        ''' <summary>
        ''' Adds a row from explicit values. All columns except the identity key are set, and the
        ''' nullable columns always receive a non-null value, because the parameters are not
        ''' Nullable types. To store NULL, build the record yourself and use the HasValue setters.
        ''' </summary>
        Public Shared Sub Insert(ByVal varGrupo As String, ByVal varCodigoInterno As Integer, ByVal varGrupoOficial As Boolean, ByVal varGrupoAtivo As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            ' The parameterless constructor applies defaults and marks the record new, so Save
            ' below inserts it.
            Dim item As New D_GrupoReport()

            item.Grupo = varGrupo

            item.CodigoInterno = varCodigoInterno

            item.GrupoOficial = varGrupoOficial

            item.GrupoAtivo = varGrupoAtivo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' In a web request the request user's name is passed to Save. Otherwise the current
            ' thread principal's name is used, so that principal must be set.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Overwrites a whole row by key without loading it first. Every column is replaced by the
        ''' arguments, so any column not meant to change must be passed its current value.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_GrupoReport As Integer, ByVal varGrupo As String, ByVal varCodigoInterno As Integer, ByVal varGrupoOficial As Boolean, ByVal varGrupoAtivo As Boolean, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
            Dim item As New D_GrupoReport()

            item.PK_GrupoReport = varPK_GrupoReport

            item.Grupo = varGrupo

            item.CodigoInterno = varCodigoInterno

            item.GrupoOficial = varGrupoOficial

            item.GrupoAtivo = varGrupoAtivo

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy


            ' Turns the record built by the constructor into an existing row, so Save issues an
            ' update keyed by PK_GrupoReport instead of an insert.
            item.IsNew = False
            ' Chooses the user name for Save the same way Insert does.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Shared Getters"
        ''' <summary>
        ''' Column metadata by position. These indexes rely on the order of Columns.Add in
        ''' GetTableSchema, and reading Schema builds it if needed.
        ''' </summary>
        Public Shared ReadOnly Property PK_GrupoReportColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property GrupoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoInternoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property GrupoOficialColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property GrupoAtivoColumn() As TableSchema.TableColumn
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
                ' Index 10 is the last of the eleven columns added in GetTableSchema.
                Return Schema.Columns(10)
            End Get
        End Property

#End Region

    End Class
End Namespace
