' Maps one database table to an ActiveRecord object whose nine column values are read and written
' through GetColumnValue and SetColumnValue, keyed by the name strings in the Columns structure.
' Every constructor first calls SetSQLProps, so the table schema is built and registered with the
' "SubSonicProviderContabilidade" provider before any value is touched. Nullable columns get a
' typed property that replaces null with a fallback value, plus a companion HasValue property that
' reads or sets the real null. The shared Insert and Update helpers fill a fresh instance and save
' it under the current user's name. The ...Column accessors fetch schema columns by position, so
' they depend on the order in which GetTableSchema adds columns.
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization



Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the [dbo].[D_POCECustUteTipoEnsEscolaCusto] table.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCECustUteTipoEnsEscolaCusto
        Inherits ActiveRecord(Of D_POCECustUteTipoEnsEscolaCusto)
#Region "     Constructors     "

        ''' <summary>
        ''' Builds the schema before SetDefaults so the defaults have columns to apply to, then
        ''' MarkNew so a later Save inserts a row.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub

        ''' <summary>
        ''' When useDatabaseDefaults is False, no defaults are applied at all, because SetDefaults
        ''' is skipped on this path; True applies ForceDefaults instead.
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
        ''' Defaults are set first, so the values loaded by LoadByKey overwrite them for every
        ''' column the load fills; keyID is matched against the primary key column.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' columnName should be one of the Columns structure strings, since those are the names
        ''' registered in the schema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

#End Region

#Region "          Schema and Query Accessor    "


        ''' <summary>
        ''' Called by every constructor and by Schema when BaseSchema is still Nothing; the real
        ''' work and the once-only guard are in GetTableSchema.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
        ''' <summary>
        ''' Lazily builds the schema on first shared access, so CreateQuery and the ...Column
        ''' accessors work before any instance exists.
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
        ''' Runs its body only while IsSchemaInitialized is False, so the table is described and
        ''' registered once and later calls return at once.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim tbl As New TableSchema.Table("D_POCECustUteTipoEnsEscolaCusto", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                tbl.Columns = New TableSchema.TableColumnCollection
                tbl.SchemaName = "dbo"
                'columns

                Dim colvarPK_PoceCustUteTipoEnsEscolaCusto As New TableSchema.TableColumn(tbl)
                ' The key is auto-increment, so Insert leaves it unset and the database supplies
                ' it, while Update must set it to pick the row.
                colvarPK_PoceCustUteTipoEnsEscolaCusto.ColumnName = "PK_PoceCustUteTipoEnsEscolaCusto"
                colvarPK_PoceCustUteTipoEnsEscolaCusto.DataType = DbType.Int32
                colvarPK_PoceCustUteTipoEnsEscolaCusto.MaxLength = 0
                colvarPK_PoceCustUteTipoEnsEscolaCusto.AutoIncrement = True
                colvarPK_PoceCustUteTipoEnsEscolaCusto.IsNullable = False
                colvarPK_PoceCustUteTipoEnsEscolaCusto.IsPrimaryKey = True
                colvarPK_PoceCustUteTipoEnsEscolaCusto.IsForeignKey = False
                colvarPK_PoceCustUteTipoEnsEscolaCusto.IsReadOnly = False
                tbl.Columns.Add(colvarPK_PoceCustUteTipoEnsEscolaCusto)

                Dim colvarFK_PoceCustUteTipoEnsEscola As New TableSchema.TableColumn(tbl)
                ' Nullable and not flagged as a foreign key in the schema, so no relation is
                ' declared for it here.
                colvarFK_PoceCustUteTipoEnsEscola.ColumnName = "FK_PoceCustUteTipoEnsEscola"
                colvarFK_PoceCustUteTipoEnsEscola.DataType = DbType.Int32
                colvarFK_PoceCustUteTipoEnsEscola.MaxLength = 0
                colvarFK_PoceCustUteTipoEnsEscola.AutoIncrement = False
                colvarFK_PoceCustUteTipoEnsEscola.IsNullable = True
                colvarFK_PoceCustUteTipoEnsEscola.IsPrimaryKey = False
                colvarFK_PoceCustUteTipoEnsEscola.IsForeignKey = False
                colvarFK_PoceCustUteTipoEnsEscola.IsReadOnly = False
                tbl.Columns.Add(colvarFK_PoceCustUteTipoEnsEscola)

                Dim colvarTipoCusto As New TableSchema.TableColumn(tbl)
                colvarTipoCusto.ColumnName = "TipoCusto"
                ' AnsiString maps to a non-Unicode string type; MaxLength gives the size declared
                ' for each text column, for example 50 here and 100 for NomeCusto.
                colvarTipoCusto.DataType = DbType.AnsiString
                colvarTipoCusto.MaxLength = 50
                colvarTipoCusto.AutoIncrement = False
                colvarTipoCusto.IsNullable = True
                colvarTipoCusto.IsPrimaryKey = False
                colvarTipoCusto.IsForeignKey = False
                colvarTipoCusto.IsReadOnly = False
                tbl.Columns.Add(colvarTipoCusto)

                Dim colvarNomeCusto As New TableSchema.TableColumn(tbl)
                colvarNomeCusto.ColumnName = "NomeCusto"
                colvarNomeCusto.DataType = DbType.AnsiString
                colvarNomeCusto.MaxLength = 100
                colvarNomeCusto.AutoIncrement = False
                colvarNomeCusto.IsNullable = True
                colvarNomeCusto.IsPrimaryKey = False
                colvarNomeCusto.IsForeignKey = False
                colvarNomeCusto.IsReadOnly = False
                tbl.Columns.Add(colvarNomeCusto)

                Dim colvarCodigoPOCCusto As New TableSchema.TableColumn(tbl)
                colvarCodigoPOCCusto.ColumnName = "CodigoPOCCusto"
                colvarCodigoPOCCusto.DataType = DbType.AnsiString
                colvarCodigoPOCCusto.MaxLength = 50
                colvarCodigoPOCCusto.AutoIncrement = False
                colvarCodigoPOCCusto.IsNullable = True
                colvarCodigoPOCCusto.IsPrimaryKey = False
                colvarCodigoPOCCusto.IsForeignKey = False
                colvarCodigoPOCCusto.IsReadOnly = False
                tbl.Columns.Add(colvarCodigoPOCCusto)

                Dim colvarCreatedOn As New TableSchema.TableColumn(tbl)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                tbl.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As New TableSchema.TableColumn(tbl)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 100
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                tbl.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As New TableSchema.TableColumn(tbl)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                tbl.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As New TableSchema.TableColumn(tbl)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 100
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                tbl.Columns.Add(colvarModifiedBy)

                ' BaseSchema is assigned before provider registration; the registration under the
                ' table name lets queries built through the provider find this schema later.
                BaseSchema = tbl
                'Add this schema to the provider.
                'So we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCECustUteTipoEnsEscolaCusto", tbl)
            End If
        End Sub

        ''' <summary>
        ''' Each call returns a new Query over the lazily built schema, so it can be used without
        ''' creating an instance.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "    Properties    "

        <XmlAttribute("PK_PoceCustUteTipoEnsEscolaCusto")> _
        Public Property PK_PoceCustUteTipoEnsEscolaCusto() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_PoceCustUteTipoEnsEscolaCusto)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PoceCustUteTipoEnsEscolaCusto, value)
            End Set
        End Property

        <XmlAttribute("FK_PoceCustUteTipoEnsEscola")> _
        Public Property FK_PoceCustUteTipoEnsEscola() As Integer
            Get
                ' A null value comes back as 0, so a stored 0 and a null look alike through this
                ' property; FK_PoceCustUteTipoEnsEscolaHasValue tells them apart.
                Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustUteTipoEnsEscola)
                If Not val.HasValue Then
                    Return 0
                Else
                    Return val.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_PoceCustUteTipoEnsEscola, value)
            End Set
        End Property

        ''' <summary>
        ''' Setting False stores null; setting True stores 0 only when the column is currently null,
        ''' so an existing value such as 7 stays 7.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_PoceCustUteTipoEnsEscolaHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustUteTipoEnsEscola).HasValue
            End Get
            Set(ByVal value As Boolean)
                ' A null Nullable(Of Integer) boxes to Nothing, which is what the o Is Nothing
                ' test relies on.
                Dim o As Object = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_PoceCustUteTipoEnsEscola)
                If Not value Then
                    SetColumnValue(Columns.FK_PoceCustUteTipoEnsEscola, Nothing)
                ElseIf value And o Is Nothing Then
                    SetColumnValue(Columns.FK_PoceCustUteTipoEnsEscola, 0)
                End If
            End Set
        End Property

        <XmlAttribute("TipoCusto")> _
        Public Property TipoCusto() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoCusto)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TipoCusto, value)
            End Set
        End Property

        <XmlAttribute("NomeCusto")> _
        Public Property NomeCusto() As String
            Get
                Return GetColumnValue(Of String)(Columns.NomeCusto)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.NomeCusto, value)
            End Set
        End Property

        <XmlAttribute("CodigoPOCCusto")> _
        Public Property CodigoPOCCusto() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoPOCCusto)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.CodigoPOCCusto, value)
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
            Get
                Dim ret As DateTime

                ' A null CreatedOn is reported as the fixed DateTime built below rather than as an
                ' error, so callers must use CreatedOnHasValue to detect a real null.
                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not val.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = val.Value
                End If

                Return ret
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                ' Same pattern as the key's HasValue setter: False writes null, and True fills the
                ' fixed fallback DateTime only when the column is currently null.
                Dim o As Object = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And o Is Nothing Then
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

        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
            Get
                Dim ret As DateTime

                ' Same null-to-fallback mapping as CreatedOn, so a missing ModifiedOn cannot be
                ' told from that fixed DateTime without ModifiedOnHasValue.
                Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not val.HasValue Then
                    ret = New DateTime(1900, 1, 1)
                Else
                    ret = val.Value
                End If

                Return ret
            End Get
            Set(ByVal value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                Return GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
            End Get
            Set(ByVal value As Boolean)
                ' False writes null; True writes the fallback DateTime only if ModifiedOn is
                ' currently null, and keeps any existing value.
                Dim o As Object = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And o Is Nothing Then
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



#End Region

#Region "   Methods     "

        ''' <summary>
        ''' The parameters are non-nullable types, so this helper cannot store null for the key or
        ''' date columns; passing 0 stores 0, not null.
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_PoceCustUteTipoEnsEscola As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            ' The parameterless constructor applies SetDefaults and MarkNew, so the Save below
            ' performs an insert.
            Dim item As New D_POCECustUteTipoEnsEscolaCusto()

            item.FK_PoceCustUteTipoEnsEscola = varFK_PoceCustUteTipoEnsEscola

            item.TipoCusto = varTipoCusto

            item.NomeCusto = varNomeCusto

            item.CodigoPOCCusto = varCodigoPOCCusto

            ' The audit dates and names are stored exactly as passed; nothing here fills them from
            ' the clock or the user.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' Inside a web request the HTTP user's name is passed to Save, otherwise the current
            ' thread principal's name.
            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

        ''' <summary>
        ''' Builds a new instance without loading the row, so every column, including CreatedOn and
        ''' CreatedBy, is overwritten with the arguments; callers must pass the stored values for
        ''' anything they mean to keep.
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PoceCustUteTipoEnsEscolaCusto As Integer, ByVal varFK_PoceCustUteTipoEnsEscola As Integer, ByVal varTipoCusto As String, ByVal varNomeCusto As String, ByVal varCodigoPOCCusto As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
            Dim item As New D_POCECustUteTipoEnsEscolaCusto()

            item.PK_PoceCustUteTipoEnsEscolaCusto = varPK_PoceCustUteTipoEnsEscolaCusto

            item.FK_PoceCustUteTipoEnsEscola = varFK_PoceCustUteTipoEnsEscola

            item.TipoCusto = varTipoCusto

            item.NomeCusto = varNomeCusto

            item.CodigoPOCCusto = varCodigoPOCCusto

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            ' Clearing IsNew makes Save issue an update keyed on the primary key set above instead
            ' of an insert.
            item.IsNew = False

            If HttpContext.Current IsNot Nothing Then
                item.Save(HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "   Columns Struct "
        ''' <summary>
        ''' Each accessor indexes Schema.Columns by position: 0 is the key column and 8 is
        ''' ModifiedBy, following the Add order in GetTableSchema, so changing that order changes
        ''' what these return.
        ''' </summary>
        Public Shared ReadOnly Property PK_PoceCustUteTipoEnsEscolaCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        Public Shared ReadOnly Property FK_PoceCustUteTipoEnsEscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property NomeCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property CodigoPOCCustoColumn() As TableSchema.TableColumn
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

        ''' <summary>
        ''' The shared strings must equal the ColumnName values set in GetTableSchema, because the
        ''' properties use them to look up column values.
        ''' </summary>
        Public Structure Columns
            Dim x As Integer
            Public Shared PK_PoceCustUteTipoEnsEscolaCusto As String = "PK_PoceCustUteTipoEnsEscolaCusto"
            Public Shared FK_PoceCustUteTipoEnsEscola As String = "FK_PoceCustUteTipoEnsEscola"
            Public Shared TipoCusto As String = "TipoCusto"
            Public Shared NomeCusto As String = "NomeCusto"
            Public Shared CodigoPOCCusto As String = "CodigoPOCCusto"
            Public Shared CreatedOn As String = "CreatedOn"
            Public Shared CreatedBy As String = "CreatedBy"
            Public Shared ModifiedOn As String = "ModifiedOn"
            Public Shared ModifiedBy As String = "ModifiedBy"

        End Structure
#End Region

    End Class

End Namespace
