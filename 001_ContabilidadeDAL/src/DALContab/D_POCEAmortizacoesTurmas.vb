' Maps rows of the D_POCEAmortizacoesTurmas table to SubSonic ActiveRecord objects, and adds a
' collection of D_POCEAmortizacoesValores records that can be narrowed in memory. The record's
' table schema is shared by all instances. It is built once, on first use by a constructor, Schema
' or CreateQuery, and then registered with the SubSonicProviderContabilidade provider. Each typed
' property reads and writes the record's column store through the name constants in Columns.
' Nullable columns come back as 0 or 1900-01-01, and a paired HasValue property tells a real null
' apart. The shared Insert and Update methods fill a fresh record from their arguments and save it
' under the name of the current user.
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEAmortizacoesValores class.
''' </summary>
<Serializable()> _
Public Class D_POCEAmortizacoesValoresCollection
    Inherits ActiveList(Of D_POCEAmortizacoesValores, D_POCEAmortizacoesValoresCollection)

    ''' <summary>
    ''' Drops from this collection each item that fails one of the collection's where clauses,
    ''' changing the collection in place and returning the same instance. Only Equals comparisons
    ''' are tested; a clause with any other comparison never removes an item. With a clause IdTurma
    ''' = 5, an item whose IdTurma is 7 is removed and one whose IdTurma is 5 stays.
    ''' </summary>
    Public Function Filter() As D_POCEAmortizacoesValoresCollection

        ' Walks from the last index down to 0, so removing the current item cannot shift items
        ' that have not been visited yet.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEAmortizacoesValores = Me(i)
            For Each where As SubSonic.Where In [wheres]
                Dim remove As Boolean = False
                ' The clause's column name is looked up as a property name on the item through
                ' reflection, so it must match a public property name exactly, including case.
                Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals compares the boxed values, and their types must match
                            ' too, so an Integer 5 and a Long 5 count as different and the item is
                            ' removed.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                        Case Else
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' One failing clause is enough, so the remaining clauses are skipped once the
                    ' item has been removed.
                    Exit For
                End If
            Next
        Next

        Return Me

    End Function

End Class
''' <summary>
''' This is an ActiveRecord class which wraps the D_POCEAmortizacoesTurmas table.
''' </summary>
<Serializable()> _
Public Class D_POCEAmortizacoesTurmas
    Inherits ActiveRecord(Of D_POCEAmortizacoesTurmas)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Builds an empty record marked as new, so that Save inserts a row. Column defaults come from
    ''' SetDefaults after the shared schema has been ensured.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Marked as new like the default constructor, but SetDefaults is not called. Database defaults
    ''' are applied only when useDatabaseDefaults is True; otherwise no default values are set at
    ''' all.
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
    ''' Ensures the schema and applies the defaults before LoadByKey fetches the row whose primary
    ''' key equals keyID.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Same order as the key constructor, but the row is found by matching a single named column
    ''' against columnValue.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Shared and called from every constructor and from Schema. GetTableSchema checks
    ''' IsSchemaInitialized, so calls after the first do not rebuild anything.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Builds the schema on first access if BaseSchema is still empty, so static callers such as
    ''' CreateQuery and the typed column properties work before any instance exists.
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
    ''' Defines the table's columns in a fixed order. The typed column properties further down read
    ''' them back by position, from Columns(0) for the key to Columns(10) for ModifiedBy. Moving or
    ''' inserting a column here shifts those indexes. The finished schema becomes the shared
    ''' BaseSchema and is registered under the table name, so later queries through that provider
    ''' can resolve it.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("D_POCEAmortizacoesTurmas", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKAmortizacoesTurmas As New TableSchema.TableColumn(schema)
            colvarPKAmortizacoesTurmas.ColumnName = "PK_AmortizacoesTurmas"
            colvarPKAmortizacoesTurmas.DataType = DbType.Int32
            colvarPKAmortizacoesTurmas.MaxLength = 0
            ' The key is generated by the database on insert, so Insert never sets it and Update
            ' must supply it.
            colvarPKAmortizacoesTurmas.AutoIncrement = True
            colvarPKAmortizacoesTurmas.IsNullable = False
            colvarPKAmortizacoesTurmas.IsPrimaryKey = True
            colvarPKAmortizacoesTurmas.IsForeignKey = False
            colvarPKAmortizacoesTurmas.IsReadOnly = False
            schema.Columns.Add(colvarPKAmortizacoesTurmas)

            Dim colvarFKPOCEAmortizacoes As New TableSchema.TableColumn(schema)
            colvarFKPOCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
            colvarFKPOCEAmortizacoes.DataType = DbType.Int32
            colvarFKPOCEAmortizacoes.MaxLength = 0
            colvarFKPOCEAmortizacoes.AutoIncrement = False
            ' This and the remaining columns accept NULL. That is why their Integer and DateTime
            ' properties map NULL to a placeholder and have a HasValue partner.
            colvarFKPOCEAmortizacoes.IsNullable = True
            colvarFKPOCEAmortizacoes.IsPrimaryKey = False
            colvarFKPOCEAmortizacoes.IsForeignKey = False
            colvarFKPOCEAmortizacoes.IsReadOnly = False
            schema.Columns.Add(colvarFKPOCEAmortizacoes)

            Dim colvarFKPOCEAmortizacoesValores As New TableSchema.TableColumn(schema)
            colvarFKPOCEAmortizacoesValores.ColumnName = "FK_POCEAmortizacoesValores"
            colvarFKPOCEAmortizacoesValores.DataType = DbType.Int32
            colvarFKPOCEAmortizacoesValores.MaxLength = 0
            colvarFKPOCEAmortizacoesValores.AutoIncrement = False
            colvarFKPOCEAmortizacoesValores.IsNullable = True
            colvarFKPOCEAmortizacoesValores.IsPrimaryKey = False
            colvarFKPOCEAmortizacoesValores.IsForeignKey = False
            colvarFKPOCEAmortizacoesValores.IsReadOnly = False
            schema.Columns.Add(colvarFKPOCEAmortizacoesValores)

            Dim colvarIdTurma As New TableSchema.TableColumn(schema)
            colvarIdTurma.ColumnName = "IdTurma"
            colvarIdTurma.DataType = DbType.Int32
            colvarIdTurma.MaxLength = 0
            colvarIdTurma.AutoIncrement = False
            colvarIdTurma.IsNullable = True
            colvarIdTurma.IsPrimaryKey = False
            colvarIdTurma.IsForeignKey = False
            colvarIdTurma.IsReadOnly = False
            schema.Columns.Add(colvarIdTurma)

            Dim colvarIdEscola As New TableSchema.TableColumn(schema)
            colvarIdEscola.ColumnName = "IdEscola"
            colvarIdEscola.DataType = DbType.Int32
            colvarIdEscola.MaxLength = 0
            colvarIdEscola.AutoIncrement = False
            colvarIdEscola.IsNullable = True
            colvarIdEscola.IsPrimaryKey = False
            colvarIdEscola.IsForeignKey = False
            colvarIdEscola.IsReadOnly = False
            schema.Columns.Add(colvarIdEscola)

            Dim colvarTurma As New TableSchema.TableColumn(schema)
            colvarTurma.ColumnName = "Turma"
            ' A non-Unicode string column limited to 255 characters. CreatedBy and ModifiedBy
            ' below use the same type with a limit of 100.
            colvarTurma.DataType = DbType.AnsiString
            colvarTurma.MaxLength = 255
            colvarTurma.AutoIncrement = False
            colvarTurma.IsNullable = True
            colvarTurma.IsPrimaryKey = False
            colvarTurma.IsForeignKey = False
            colvarTurma.IsReadOnly = False
            schema.Columns.Add(colvarTurma)

            Dim colvarIdAnoEscolar As New TableSchema.TableColumn(schema)
            colvarIdAnoEscolar.ColumnName = "IdAnoEscolar"
            colvarIdAnoEscolar.DataType = DbType.Int32
            colvarIdAnoEscolar.MaxLength = 0
            colvarIdAnoEscolar.AutoIncrement = False
            colvarIdAnoEscolar.IsNullable = True
            colvarIdAnoEscolar.IsPrimaryKey = False
            colvarIdAnoEscolar.IsForeignKey = False
            colvarIdAnoEscolar.IsReadOnly = False
            schema.Columns.Add(colvarIdAnoEscolar)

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
            colvarCreatedBy.MaxLength = 100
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
            colvarModifiedBy.MaxLength = 100
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Set before the provider registration, so Schema returns this table even while
            ' registration is still running.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_POCEAmortizacoesTurmas", schema)
        End If
    End Sub

    ''' <summary>
    ''' Returns a new Query bound to this table's schema. Reading Schema builds it first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Props"

    <XmlAttribute("PK_AmortizacoesTurmas")> _
    Public Property [PK_AmortizacoesTurmas]() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_AmortizacoesTurmas)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_AmortizacoesTurmas, value)
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoes")> _
    Public Property [FK_POCEAmortizacoes]() As Integer
        Get
            ' A NULL column reads as 0 here, so a stored 0 and a NULL look the same. Use
            ' FK_POCEAmortizacoesHasValue to tell them apart. The other nullable Integer
            ' properties follow the same rule.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoes) Is Nothing, 0, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoes))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoes, value)
        End Set
    End Property

    ''' <summary>
    ''' True when the column holds a value, False when it holds NULL. Setting it to False writes
    ''' NULL.
    ''' </summary>
    <XmlIgnore()>
    Public Property [FK_POCEAmortizacoesHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoes) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' shouldChange makes setting True fill in 0 only when the column is currently NULL. If
            ' it already holds 12, setting True leaves the 12 in place.
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoes) is Nothing
            If Not value Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
            End If
        End Set
    End Property

    <XmlAttribute("FK_POCEAmortizacoesValores")> _
    Public Property [FK_POCEAmortizacoesValores]() As Integer
        Get
            ' Reads the second foreign-key-named column, with the same NULL-to-0 rule. The schema
            ' does not mark it as a foreign key.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoesValores) Is Nothing, 0, GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoesValores))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_POCEAmortizacoesValores, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [FK_POCEAmortizacoesValoresHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoesValores) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same rule as above: True puts 0 into a NULL column only, False writes NULL.
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of Integer))(Columns.FK_POCEAmortizacoesValores) is Nothing
            If Not value Then
                SetColumnValue(Columns.FK_POCEAmortizacoesValores, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.FK_POCEAmortizacoesValores, 0)
            End If
        End Set
    End Property

    <XmlAttribute("IdTurma")> _
    Public Property [IdTurma]() As Integer
        Get
            ' A missing value reads as 0, which IdTurmaHasValue can tell apart from a stored 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdTurma) Is Nothing, 0, GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdTurma))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdTurma, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [IdTurmaHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdTurma) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of Integer))(Columns.IdTurma) is Nothing
            If Not value Then
                SetColumnValue(Columns.IdTurma, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.IdTurma, 0)
            End If
        End Set
    End Property

    <XmlAttribute("IdEscola")> _
    Public Property [IdEscola]() As Integer
        Get
            ' A missing value reads as 0, which IdEscolaHasValue can tell apart from a stored 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola) Is Nothing, 0, GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdEscola, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [IdEscolaHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdEscola) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of Integer))(Columns.IdEscola) is Nothing
            If Not value Then
                SetColumnValue(Columns.IdEscola, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.IdEscola, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Turma")> _
    Public Property [Turma]() As String
        Get
            ' Strings have no placeholder: a NULL column comes back as whatever GetColumnValue
            ' returns for it, with no conversion here.
            Return GetColumnValue(Of String)(Columns.Turma)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Turma, value)
        End Set
    End Property

    <XmlAttribute("IdAnoEscolar")> _
    Public Property [IdAnoEscolar]() As Integer
        Get
            ' A missing value reads as 0, which IdAnoEscolarHasValue can tell apart from a stored
            ' 0.
            Return If(GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdAnoEscolar) Is Nothing, 0, GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdAnoEscolar))
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.IdAnoEscolar, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [IdAnoEscolarHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdAnoEscolar) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of Integer))(Columns.IdAnoEscolar) is Nothing
            If Not value Then
                SetColumnValue(Columns.IdAnoEscolar, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.IdAnoEscolar, 0)
            End If
        End Set
    End Property

    <XmlAttribute("CreatedOn")> _
    Public Property [CreatedOn]() As DateTime
        Get
            ' A NULL date reads as 1 January 1900 rather than throwing. Use CreatedOnHasValue to
            ' tell it apart from a real stored date.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [CreatedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Setting True writes the 1900-01-01 placeholder only when the column is NULL, and an
            ' existing date is kept. Setting False writes NULL.
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of DateTime))(Columns.CreatedOn) is Nothing
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("CreatedBy")> _
    Public Property [CreatedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.CreatedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.CreatedBy, value)
        End Set
    End Property

    <XmlAttribute("ModifiedOn")> _
    Public Property [ModifiedOn]() As DateTime
        Get
            ' A NULL date reads as 1 January 1900, which ModifiedOnHasValue can tell apart from a
            ' real date.
            Return If(GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing, New DateTime(1900, 1, 1), GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn))
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    <XmlIgnore()>
    Public Property [ModifiedOnHasValue]() As Boolean
        Get
            If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Same as CreatedOnHasValue: True fills in 1900-01-01 only over NULL, False writes
            ' NULL.
            Dim shouldChange As Boolean = GetColumnValue(of System.Nullable(Of DateTime))(Columns.ModifiedOn) is Nothing
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value AndAlso shouldChange Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set
    End Property

    <XmlAttribute("ModifiedBy")> _
    Public Property [ModifiedBy]() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property



#End Region


#Region "Inserts and Updates"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCEAmortizacoesValores As Integer, ByVal varIdTurma As Integer, ByVal varIdEscola As Integer, ByVal varTurma As String, ByVal varIdAnoEscolar As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' The default constructor marks the record as new, so Save inserts a row. The database
        ' then assigns PK_AmortizacoesTurmas.
        Dim item As New D_POCEAmortizacoesTurmas()

        ' The Integer and DateTime arguments cannot be Nothing, so each nullable numeric and date
        ' column is written with a concrete value. A caller passing 0 stores 0, not NULL.
        item.[FK_POCEAmortizacoes] = varFK_POCEAmortizacoes

        item.[FK_POCEAmortizacoesValores] = varFK_POCEAmortizacoesValores

        item.[IdTurma] = varIdTurma

        item.[IdEscola] = varIdEscola

        item.[Turma] = varTurma

        item.[IdAnoEscolar] = varIdAnoEscolar

        item.[CreatedOn] = varCreatedOn

        item.[CreatedBy] = varCreatedBy

        item.[ModifiedOn] = varModifiedOn

        item.[ModifiedBy] = varModifiedBy

        ' Inside a web request, the acting user name comes from the request's user. Otherwise it
        ' comes from the thread's principal. Either name is handed to Save.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_AmortizacoesTurmas As Integer, ByVal varFK_POCEAmortizacoes As Integer, ByVal varFK_POCEAmortizacoesValores As Integer, ByVal varIdTurma As Integer, ByVal varIdEscola As Integer, ByVal varTurma As String, ByVal varIdAnoEscolar As Integer, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String)
        ' Builds a detached record rather than loading the row, so every column is set from the
        ' arguments and the stored values are not merged in.
        Dim item As New D_POCEAmortizacoesTurmas()

        ' The key identifies which row is written. It must be an existing PK_AmortizacoesTurmas
        ' for the update to hit a row.
        item.[PK_AmortizacoesTurmas] = varPK_AmortizacoesTurmas

        item.[FK_POCEAmortizacoes] = varFK_POCEAmortizacoes

        item.[FK_POCEAmortizacoesValores] = varFK_POCEAmortizacoesValores

        item.[IdTurma] = varIdTurma

        item.[IdEscola] = varIdEscola

        item.[Turma] = varTurma

        item.[IdAnoEscolar] = varIdAnoEscolar

        item.[CreatedOn] = varCreatedOn

        item.[CreatedBy] = varCreatedBy

        item.[ModifiedOn] = varModifiedOn

        item.[ModifiedBy] = varModifiedBy
        ' Clearing IsNew after MarkNew in the constructor makes Save issue an update instead of an
        ' insert.
        item.IsNew = False
        ' The user name is chosen the same way as in Insert: from the web request when there is
        ' one, else from the thread principal.
        If HttpContext.Current IsNot Nothing Then
            item.Save(HttpContext.Current.User.Identity.Name)
        Else
            item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Typed Columns"

    ''' <summary>
    ''' Each typed column property returns the schema column at a fixed position that matches the
    ''' order in GetTableSchema. For example, index 5 is Turma because it was the sixth column
    ''' added.
    ''' </summary>
    Public Shared ReadOnly Property [PK_AmortizacoesTurmasColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    Public Shared ReadOnly Property [FK_POCEAmortizacoesColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    Public Shared ReadOnly Property [FK_POCEAmortizacoesValoresColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    Public Shared ReadOnly Property [IdTurmaColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    Public Shared ReadOnly Property [IdEscolaColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    Public Shared ReadOnly Property [TurmaColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    Public Shared ReadOnly Property [IdAnoEscolarColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    Public Shared ReadOnly Property [CreatedOnColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    Public Shared ReadOnly Property [CreatedByColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    Public Shared ReadOnly Property [ModifiedOnColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    Public Shared ReadOnly Property [ModifiedByColumn]() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

#End Region

#Region "Columns Struct"

    ''' <summary>
    ''' Holds the column name strings that the properties pass to GetColumnValue and SetColumnValue.
    ''' Each value must equal the ColumnName given to its column in GetTableSchema.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' A Visual Basic Structure needs at least one instance member, and this field provides it.
        ''' The useful members are the Shared names.
        ''' </summary>
        Dim x As Integer
        Public Shared [PK_AmortizacoesTurmas] As String = "PK_AmortizacoesTurmas"
        Public Shared [FK_POCEAmortizacoes] As String = "FK_POCEAmortizacoes"
        Public Shared [FK_POCEAmortizacoesValores] As String = "FK_POCEAmortizacoesValores"
        Public Shared [IdTurma] As String = "IdTurma"
        Public Shared [IdEscola] As String = "IdEscola"
        Public Shared [Turma] As String = "Turma"
        Public Shared [IdAnoEscolar] As String = "IdAnoEscolar"
        Public Shared [CreatedOn] As String = "CreatedOn"
        Public Shared [CreatedBy] As String = "CreatedBy"
        Public Shared [ModifiedOn] As String = "ModifiedOn"
        Public Shared [ModifiedBy] As String = "ModifiedBy"

    End Structure

#End Region

End Class
End Namespace
