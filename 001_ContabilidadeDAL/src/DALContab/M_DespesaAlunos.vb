' Maps the dbo table M_DespesaAlunos, reached through the SubSonicProviderContabilidade provider,
' onto a SubSonic ActiveRecord class, together with a typed collection that can filter itself in
' memory. The table schema is built once by GetTableSchema, kept in BaseSchema and registered with
' the provider, and every constructor, query and column accessor goes through it first. Nullable
' integer and date columns are exposed as plain Integer and DateTime, with 0 or 1/1/1900 standing
' in for NULL, and each has a paired HasValue property to read or clear the null state. The shared
' Insert and Update helpers fill a fresh record from parameters and save it under the current web
' user or thread principal name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the M_DespesaAlunosValores class.
''' </summary>
<Serializable()> _
Public Class M_DespesaAlunosValoresCollection
    Inherits ActiveList(Of M_DespesaAlunosValores, M_DespesaAlunosValoresCollection)
    ''' <summary>
    ''' Empty constructor; items are added by the ActiveList base class or by callers.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Removes, in place, every item that fails any of the collection's Where conditions and
    ''' returns this same collection, so calls can be chained; nothing is copied and no database
    ''' call is made.
    ''' </summary>
    Public Function Filter() As M_DespesaAlunosValoresCollection
        ' Walks backwards so that removing item i never shifts an index still to be visited; with
        ' Count 3, i runs 2, 1, 0, and removing item 2 leaves items 0 and 1 where they were.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_DespesaAlunosValores = Me(i)
            ' Conditions are combined as AND: an item stays only if it passes all of them, and an
            ' empty condition list keeps every item.
            For Each where As Where In wheres
                Dim remove As Boolean = False
                ' ColumnName must match the name of a public property on the item, because the
                ' value is read by reflection and GetProperty returns Nothing when no property
                ' matches.
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Comparison.Equals is evaluated here; a condition with any other
                    ' comparison leaves remove False, so it never removes an item.
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals compares by type as well as value, so a boxed Integer
                            ' 5 does not equal a Long 5. Such an item is removed. A property
                            ' value of Nothing matches only a Nothing parameter.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                ' Leaving the condition loop as soon as the item is removed skips the remaining
                ' conditions, which could not change the outcome.
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        ' The caller gets the same instance it called Filter on, now with fewer or equal items.
        Return Me
    End Function
End Class


''' <summary>
''' This is an ActiveRecord class which wraps the M_DespesaAlunos table.
''' </summary>
<Serializable()> _
Public Class M_DespesaAlunos
    Inherits ActiveRecord(Of M_DespesaAlunos)
#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Prepares a blank record for insertion: the schema must exist before the defaults are
    ''' applied, and MarkNew makes the next Save an insert.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Thin wrapper so every loading constructor applies the base class defaults the same way.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Unlike the parameterless constructor, SetDefaults is never called here; with False no
    ''' defaults are applied at all, with True ForceDefaults is used instead.
    ''' </summary>
    Public Sub New(ByVal useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key; the record is not marked new, so a later Save updates
    ''' that row.
    ''' </summary>
    Public Sub New(ByVal keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row matched on an arbitrary column; columnName should be one of the names in the
    ''' Columns structure.
    ''' </summary>
    Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Must run before any column is read or written, which is why each constructor calls it first.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

    ''' <summary>
    ''' Builds the schema lazily on first access, so shared helpers such as CreateQuery and the
    ''' column accessors work even before any instance exists.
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
    ''' Runs the build only while IsSchemaInitialized is False, so the table definition and provider
    ''' registration happen once per process and later calls return immediately.
    ''' </summary>
    Private Shared Sub GetTableSchema()

        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As TableSchema.Table = New TableSchema.Table("M_DespesaAlunos", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            ' Columns are added in a fixed order; the Schema Accessor properties below read them
            ' by index 0 to 12, so reordering or inserting a column here shifts what those
            ' properties return.
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKDespesaAlunos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarPKDespesaAlunos.ColumnName = "PK_DespesaAlunos"
            colvarPKDespesaAlunos.DataType = DbType.Int32
            colvarPKDespesaAlunos.MaxLength = 0
            ' The key is auto-incremented by the database, so Insert never sets it and its value
            ' is only known after the save.
            colvarPKDespesaAlunos.AutoIncrement = True
            colvarPKDespesaAlunos.IsNullable = False
            colvarPKDespesaAlunos.IsPrimaryKey = True
            colvarPKDespesaAlunos.IsForeignKey = False
            colvarPKDespesaAlunos.IsReadOnly = False
            schema.Columns.Add(colvarPKDespesaAlunos)

            Dim colvarFKGrupoDespesaAluno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKGrupoDespesaAluno.ColumnName = "FK_GrupoDespesaAluno"
            colvarFKGrupoDespesaAluno.DataType = DbType.Int32
            colvarFKGrupoDespesaAluno.MaxLength = 0
            colvarFKGrupoDespesaAluno.AutoIncrement = False
            ' Every column except the key allows NULL, which is why the matching properties below
            ' need a fallback value and a HasValue companion.
            colvarFKGrupoDespesaAluno.IsNullable = True
            colvarFKGrupoDespesaAluno.IsPrimaryKey = False
            colvarFKGrupoDespesaAluno.IsForeignKey = False
            colvarFKGrupoDespesaAluno.IsReadOnly = False
            schema.Columns.Add(colvarFKGrupoDespesaAluno)

            Dim colvarDescricao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDescricao.ColumnName = "Descricao"
            ' AnsiString with MaxLength 150 describes a non-Unicode text column of up to 150
            ' characters; the other text columns below use 255 or 250.
            colvarDescricao.DataType = DbType.AnsiString
            colvarDescricao.MaxLength = 150
            colvarDescricao.AutoIncrement = False
            colvarDescricao.IsNullable = True
            colvarDescricao.IsPrimaryKey = False
            colvarDescricao.IsForeignKey = False
            colvarDescricao.IsReadOnly = False
            schema.Columns.Add(colvarDescricao)

            Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoLetivo.ColumnName = "AnoLetivo"
            colvarAnoLetivo.DataType = DbType.Int32
            colvarAnoLetivo.MaxLength = 0
            colvarAnoLetivo.AutoIncrement = False
            colvarAnoLetivo.IsNullable = True
            colvarAnoLetivo.IsPrimaryKey = False
            colvarAnoLetivo.IsForeignKey = False
            colvarAnoLetivo.IsReadOnly = False
            schema.Columns.Add(colvarAnoLetivo)

            Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            Dim colvarObservacoes As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarObservacoes.ColumnName = "Observacoes"
            colvarObservacoes.DataType = DbType.AnsiString
            colvarObservacoes.MaxLength = 255
            colvarObservacoes.AutoIncrement = False
            colvarObservacoes.IsNullable = True
            colvarObservacoes.IsPrimaryKey = False
            colvarObservacoes.IsForeignKey = False
            colvarObservacoes.IsReadOnly = False
            schema.Columns.Add(colvarObservacoes)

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
            colvarCreatedBy.MaxLength = 250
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
            colvarModifiedBy.MaxLength = 250
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedOn.ColumnName = "DeletedOn"
            colvarDeletedOn.DataType = DbType.DateTime
            colvarDeletedOn.MaxLength = 0
            colvarDeletedOn.AutoIncrement = False
            colvarDeletedOn.IsNullable = True
            colvarDeletedOn.IsPrimaryKey = False
            colvarDeletedOn.IsForeignKey = False
            colvarDeletedOn.IsReadOnly = False
            schema.Columns.Add(colvarDeletedOn)

            Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
            colvarDeletedBy.ColumnName = "DeletedBy"
            colvarDeletedBy.DataType = DbType.AnsiString
            colvarDeletedBy.MaxLength = 250
            colvarDeletedBy.AutoIncrement = False
            colvarDeletedBy.IsNullable = True
            colvarDeletedBy.IsPrimaryKey = False
            colvarDeletedBy.IsForeignKey = False
            colvarDeletedBy.IsReadOnly = False
            schema.Columns.Add(colvarDeletedBy)

            ' BaseSchema is set before the provider registration so that the Schema property
            ' already returns the table if registration is reached through it.
            BaseSchema = schema
            'add this schema to the provider
            'so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_DespesaAlunos", schema)
        End If
    End Sub

#End Region

#Region "Query Accessor"
    ''' <summary>
    ''' Starts a Query against this table; reading Schema here builds the schema if no instance has
    ''' done so yet.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Holds the column names as strings so property code and callers use one spelling of each name
    ''' when talking to GetColumnValue, SetColumnValue, LoadByParam or a Query.
    ''' </summary>
    Public Structure Columns
        ''' <summary>
        ''' Visual Basic requires a structure to declare at least one instance member, and all the
        ''' name fields below are Shared.
        ''' </summary>
        Dim x As Integer
        Public Shared PK_DespesaAlunos As String = "PK_DespesaAlunos"
        Public Shared FK_GrupoDespesaAluno As String = "FK_GrupoDespesaAluno"
        Public Shared Descricao As String = "Descricao"
        Public Shared AnoLetivo As String = "AnoLetivo"
        Public Shared FK_escola As String = "FK_escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared Observacoes As String = "Observacoes"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared DeletedOn As String = "DeletedOn"
        Public Shared DeletedBy As String = "DeletedBy"
    End Structure

#End Region

#Region "Properties"

    ''' <summary>
    ''' Primary key value; it is 0 on a new record until the insert assigns it.
    ''' </summary>
    <XmlAttribute("PK_DespesaAlunos")> _
    Public Property PK_DespesaAlunos() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_DespesaAlunos)
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.PK_DespesaAlunos, value)
        End Set
    End Property
    ''' <summary>
    ''' A NULL column is read as 0, so 0 and NULL look the same through this property;
    ''' FK_GrupoDespesaAlunoHasValue tells them apart.
    ''' </summary>
    <XmlAttribute("FK_GrupoDespesaAluno")> _
    Public Property FK_GrupoDespesaAluno() As Integer
        Get
            Dim valueOrNothing As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GrupoDespesaAluno)
            If Not valueOrNothing.HasValue Then
                Return 0
            Else
                Return valueOrNothing.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_GrupoDespesaAluno, value)
        End Set
    End Property
    ''' <summary>
    ''' Excluded from XML so serialized output carries only the column value, not this derived flag.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_GrupoDespesaAlunoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GrupoDespesaAluno).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Setting False writes NULL; setting True on a NULL column writes 0; setting True when
            ' a value is already present leaves that value unchanged.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_GrupoDespesaAluno)
            If Not value Then
                SetColumnValue(Columns.FK_GrupoDespesaAluno, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.FK_GrupoDespesaAluno, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Descricao")> _
    Public Property Descricao() As String
        Get
            Return GetColumnValue(Of String)(Columns.Descricao)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Descricao, value)
        End Set
    End Property
    ''' <summary>
    ''' Same null-to-0 reading as FK_GrupoDespesaAluno; for example a row with AnoLetivo NULL
    ''' returns 0 here and False from AnoLetivoHasValue.
    ''' </summary>
    <XmlAttribute("AnoLetivo")> _
    Public Property AnoLetivo() As Integer
        Get
            Dim valueOrNothing As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
            If Not valueOrNothing.HasValue Then
                Return 0
            Else
                Return valueOrNothing.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoLetivo, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoLetivoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Reading the current value first is what lets True keep an existing year instead of
            ' overwriting it with 0.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
            If Not value Then
                SetColumnValue(Columns.AnoLetivo, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.AnoLetivo, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null-to-0 reading; writing any Integer, including 0, makes the column non-null.
    ''' </summary>
    <XmlAttribute("FK_escola")> _
    Public Property FK_escola() As Integer
        Get
            Dim valueOrNothing As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_escola)
            If Not valueOrNothing.HasValue Then
                Return 0
            Else
                Return valueOrNothing.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.FK_escola, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property FK_escolaHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_escola).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' False clears the column to NULL, True only fills a NULL with 0.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_escola)
            If Not value Then
                SetColumnValue(Columns.FK_escola, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.FK_escola, 0)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same null-to-0 reading as the other integer columns.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim valueOrNothing As System.Nullable(Of Integer) = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If Not valueOrNothing.HasValue Then
                Return 0
            Else
                Return valueOrNothing.Value
            End If
        End Get
        Set(ByVal value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' Same clear-or-fill rule as the other HasValue setters.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoEconomico)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set
    End Property

    <XmlAttribute("Observacoes")> _
    Public Property Observacoes() As String
        Get
            Return GetColumnValue(Of String)(Columns.Observacoes)
        End Get
        Set(ByVal value As String)
            SetColumnValue(Columns.Observacoes, value)
        End Set
    End Property
    ''' <summary>
    ''' A NULL column is read as 1/1/1900; copying this value back through the setter turns a NULL
    ''' into a real 1/1/1900 date in the row.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim result As DateTime
            Dim valueOrNothing As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not valueOrNothing.HasValue Then
                result = #1/1/1900#
            Else
                result = valueOrNothing.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' True on a NULL column stores the 1/1/1900 date, matching what the getter reported
            ' while it was NULL.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.CreatedOn, #1/1/1900#)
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
    ''' Same 1/1/1900 fallback for a NULL column as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim result As DateTime
            Dim valueOrNothing As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not valueOrNothing.HasValue Then
                result = #1/1/1900#
            Else
                result = valueOrNothing.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' False clears ModifiedOn to NULL, True fills a NULL with 1/1/1900.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.ModifiedOn, #1/1/1900#)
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
    ''' Same 1/1/1900 fallback for a NULL column; check DeletedOnHasValue rather than comparing
    ''' dates to detect NULL.
    ''' </summary>
    <XmlAttribute("DeletedOn")> _
    Public Property DeletedOn() As DateTime
        Get
            Dim result As DateTime
            Dim valueOrNothing As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not valueOrNothing.HasValue Then
                result = #1/1/1900#
            Else
                result = valueOrNothing.Value
            End If
            Return result
        End Get
        Set(ByVal value As DateTime)
            SetColumnValue(Columns.DeletedOn, value)
        End Set
    End Property
    <XmlIgnore()> _
    Public Property DeletedOnHasValue() As Boolean
        Get
            Return GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue
        End Get
        Set(ByVal value As Boolean)
            ' False clears DeletedOn to NULL, True fills a NULL with 1/1/1900 and keeps any
            ' existing date.
            Dim valueToClearOrAttachOrCreate = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
            If Not value Then
                SetColumnValue(Columns.DeletedOn, Nothing)
            ElseIf value And Not valueToClearOrAttachOrCreate.HasValue Then
                SetColumnValue(Columns.DeletedOn, #1/1/1900#)
            End If
        End Set
    End Property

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

#Region "Shared Methods"

    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(ByVal varFK_GrupoDespesaAluno As Integer, ByVal varDescricao As String, ByVal varAnoLetivo As Integer, ByVal varFK_escola As Integer, ByVal varAnoEconomico As Integer, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Starts from a new record so that Save performs an insert; the key is left for the
        ' database to generate.
        Dim item As New M_DespesaAlunos()
        ' Each Integer and DateTime parameter is written through its property, so these columns
        ' always receive a value and never NULL; passing 0 stores 0.
        item.FK_GrupoDespesaAluno = varFK_GrupoDespesaAluno
        item.Descricao = varDescricao
        item.AnoLetivo = varAnoLetivo
        item.FK_escola = varFK_escola
        item.AnoEconomico = varAnoEconomico
        item.Observacoes = varObservacoes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' In a web request the name comes from the request user; outside one, from the thread
        ' principal, so Save always receives the name of the identity running the call.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_DespesaAlunos As Integer, ByVal varFK_GrupoDespesaAluno As Integer, ByVal varDescricao As String, ByVal varAnoLetivo As Integer, ByVal varFK_escola As Integer, ByVal varAnoEconomico As Integer, ByVal varObservacoes As String, ByVal varCreatedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedOn As DateTime, ByVal varModifiedBy As String, ByVal varDeletedOn As DateTime, ByVal varDeletedBy As String)
        ' Builds the record from parameters instead of loading it, so every column is overwritten
        ' with the values given and nothing is read from the database first.
        Dim item As New M_DespesaAlunos()
        ' The key chosen here selects which row the update changes.
        item.PK_DespesaAlunos = varPK_DespesaAlunos
        item.FK_GrupoDespesaAluno = varFK_GrupoDespesaAluno
        item.Descricao = varDescricao
        item.AnoLetivo = varAnoLetivo
        item.FK_escola = varFK_escola
        item.AnoEconomico = varAnoEconomico
        item.Observacoes = varObservacoes
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' Must be set before Save: the constructor marked the record new, and without this line
        ' Save would insert a new row instead of updating the one named by varPK_DespesaAlunos.
        item.IsNew = False
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

#End Region

#Region "Schema Accessor"
    ''' <summary>
    ''' Returns column 0 of the schema, which is the key only because GetTableSchema adds it first.
    ''' </summary>
    Public Shared ReadOnly Property PK_DespesaAlunosColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property
    ''' <summary>
    ''' Index 1 follows the order columns are added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property FK_GrupoDespesaAlunoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property
    ''' <summary>
    ''' Index 2, the Descricao column, by the same add order.
    ''' </summary>
    Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property
    Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property
    Public Shared ReadOnly Property FK_escolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property
    ''' <summary>
    ''' Index 6, the Observacoes column, by the same add order.
    ''' </summary>
    Public Shared ReadOnly Property ObservacoesColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property
    ''' <summary>
    ''' Indexes 7 to 12 cover the audit columns in the order CreatedOn, CreatedBy, ModifiedOn,
    ''' ModifiedBy, DeletedOn, DeletedBy.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property
    Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property
    ''' <summary>
    ''' Index 12 is the last column added, so Schema.Columns holds exactly 13 entries for these
    ''' accessors.
    ''' </summary>
    Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(12)
        End Get
    End Property
#End Region

End Class

End Namespace
