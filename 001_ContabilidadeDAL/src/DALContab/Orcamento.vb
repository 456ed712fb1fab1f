' Maps the dbo E_Orcamento table onto an ActiveRecord entity, and adds a collection type whose
' Filter prunes already-loaded rows in memory. E_Orcamento builds its column schema once,
' registers it with the "SubSonicProviderContabilidade" provider, and reads that shared schema for
' queries and typed-column lookups. The Schema property and every constructor build it first if
' needed. Row values are read and written by column name through the Columns structure. Nullable
' columns appear as plain values plus a companion HasValue flag. Shared Insert and Update take
' every column as an argument and save under the current web or thread user name.
Imports SubSonic
Imports System.Xml.Serialization

Namespace DALContab

''' <summary>
''' Collection of E_OrcamentoReceita rows that can be narrowed in memory against the conditions held
''' in the inherited wheres list, without going back to the database.
''' </summary>
<Serializable()> _
Public Class E_OrcamentoReceitaCollection
    Inherits ActiveList(Of E_OrcamentoReceita, E_OrcamentoReceitaCollection)

    ''' <summary>
    ''' Removes from this same collection every item whose property value differs from an Equals
    ''' condition, then returns the collection itself rather than a copy. With no conditions,
    ''' nothing is removed. Conditions with any other comparison type are ignored, so they never
    ''' remove an item.
    ''' </summary>
    Public Function Filter() As E_OrcamentoReceitaCollection
        ' Walking from Count - 1 down to 0 keeps the indexes that are still to be visited valid
        ' when an item is removed.
        Dim loopIndex As Integer

        For loopIndex = (Me.Count - 1) To 0 Step -1
            ' for readability
            Dim instance As E_OrcamentoReceita = Me(loopIndex)
            ' An item is kept only if it passes every Equals condition; the first one it fails
            ' removes it.
            For Each where As SubSonic.Where In wheres
                ' Despite its name, True here means the item failed the condition and must be
                ' removed.
                Dim match As Boolean = False

                ' find the values that match or have to be removed from the collection
                Dim _propertyInfo As System.Reflection.PropertyInfo = instance.[GetType]().GetProperty(where.ColumnName)
                ' A property without a getter is skipped, so that condition neither keeps nor
                ' removes the item.
                If _propertyInfo.CanRead Then
                    ' Passing Nothing as the index argument reads the property as a plain,
                    ' non-indexed property.
                    Dim surrogateValue As Object = _propertyInfo.GetValue(instance, Nothing)
                    ' Only Equals is evaluated. Any other comparison falls to Case Else and leaves
                    ' match False.
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals treats two Nothing values as equal, so a null column
                            ' passes a null condition value. A boxed Integer 5 against a Long 5
                            ' counts as not equal, because the boxed types differ.
                            If Not Object.Equals(surrogateValue, where.ParameterValue) Then
                                ' For example, a condition AnoEconomico = 2020 against an item
                                ' holding 2019 sets match to True, so that item is dropped.
                                match = True
                            End If
                            Exit Select

                        Case Else
                            Exit Select
                    End Select
                End If
                ' remove the item from the collection
                If match Then
                    ' Remove is safe inside the backward loop because it only affects positions
                    ' already visited.
                    Me.Remove(instance)
                    ' Once an item is removed, its remaining conditions are not tested, so the
                    ' same item is never removed twice.
                    Exit For
                End If
            Next
        Next
        ' The caller gets the same, now smaller, instance back, which allows chaining.
        Return Me
    End Function
End Class

''' <summary>
''' This is an ActiveRecord class which wraps the E_Orcamento table.
''' </summary>
<Serializable()> _
Public Class E_Orcamento
    Inherits ActiveRecord(Of E_Orcamento)

#Region ".ctors and Default Settings"

    ''' <summary>
    ''' Makes a new, unsaved row: ensures the schema, applies the defaults through SetDefaults, and
    ''' marks the record as new, so that Save inserts it.
    ''' </summary>
    Public Sub New()
        SetSQLProps()
        InitSetDefaults()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Same as the default constructor, except that SetDefaults is not called. When
    ''' useDatabaseDefaults is True, the database column defaults are applied through ForceDefaults
    ''' instead; when False, no defaults are applied.
    ''' </summary>
    Public Sub New(useDatabaseDefaults As Boolean)
        SetSQLProps()
        If useDatabaseDefaults Then
            ForceDefaults()
        End If
        MarkNew()
    End Sub

    ''' <summary>
    ''' Only one place calls SetDefaults, and the constructors share it.
    ''' </summary>
    Private Sub InitSetDefaults()
        SetDefaults()
    End Sub

    ''' <summary>
    ''' Loads an existing row by primary key. Defaults are set first and are then overwritten by
    ''' whatever LoadByKey finds.
    ''' </summary>
    Public Sub New(keyID As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByKey(keyID)
    End Sub

    ''' <summary>
    ''' Loads a row by matching one column (named as in the Columns structure) to a value, after the
    ''' same schema and default setup.
    ''' </summary>
    Public Sub New(columnName As String, columnValue As Object)
        SetSQLProps()
        InitSetDefaults()
        LoadByParam(columnName, columnValue)
    End Sub

    ''' <summary>
    ''' Every constructor calls this first, so the schema exists before any column is read or
    ''' written.
    ''' </summary>
    Protected Shared Sub SetSQLProps()
        GetTableSchema()
    End Sub

#End Region

#Region "Schema and Query Accessor"

    ''' <summary>
    ''' Lazily built schema shared by all instances, typed-column accessors and CreateQuery. It is
    ''' built on first access if no constructor has run yet.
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
    ''' Builds the table description once, guarded by IsSchemaInitialized. The order of the
    ''' Columns.Add calls sets each column's index, and the typed-column properties below rely on
    ''' that order.
    ''' </summary>
    Private Shared Sub GetTableSchema()
        If Not IsSchemaInitialized Then
            'Schema declaration
            Dim schema As New TableSchema.Table("E_Orcamento", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
            schema.Columns = New TableSchema.TableColumnCollection()
            schema.SchemaName = "dbo"
            'columns

            Dim colvarPKOrcamento As New TableSchema.TableColumn(schema)
            colvarPKOrcamento.ColumnName = "PK_Orcamento"
            colvarPKOrcamento.DataType = DbType.Int32
            colvarPKOrcamento.MaxLength = 0
            colvarPKOrcamento.AutoIncrement = True
            colvarPKOrcamento.IsNullable = False
            colvarPKOrcamento.IsPrimaryKey = True
            colvarPKOrcamento.IsForeignKey = False
            colvarPKOrcamento.IsReadOnly = False
            schema.Columns.Add(colvarPKOrcamento)

            ' Index 1. Although the name suggests a foreign key, IsForeignKey is False, so no
            ' relation is described here. The same holds for the other FK_ columns.
            Dim colvarFKEscola As New TableSchema.TableColumn(schema)
            colvarFKEscola.ColumnName = "FK_Escola"
            colvarFKEscola.DataType = DbType.Int32
            colvarFKEscola.MaxLength = 0
            colvarFKEscola.AutoIncrement = False
            colvarFKEscola.IsNullable = True
            colvarFKEscola.IsPrimaryKey = False
            colvarFKEscola.IsForeignKey = False
            colvarFKEscola.IsReadOnly = False
            schema.Columns.Add(colvarFKEscola)

            ' Index 2, a nullable integer column.
            Dim colvarAnoEconomico As New TableSchema.TableColumn(schema)
            colvarAnoEconomico.ColumnName = "AnoEconomico"
            colvarAnoEconomico.DataType = DbType.Int32
            colvarAnoEconomico.MaxLength = 0
            colvarAnoEconomico.AutoIncrement = False
            colvarAnoEconomico.IsNullable = True
            colvarAnoEconomico.IsPrimaryKey = False
            colvarAnoEconomico.IsForeignKey = False
            colvarAnoEconomico.IsReadOnly = False
            schema.Columns.Add(colvarAnoEconomico)

            ' Index 3.
            Dim colvarFKAtividade As New TableSchema.TableColumn(schema)
            colvarFKAtividade.ColumnName = "FK_Atividade"
            colvarFKAtividade.DataType = DbType.Int32
            colvarFKAtividade.MaxLength = 0
            colvarFKAtividade.AutoIncrement = False
            colvarFKAtividade.IsNullable = True
            colvarFKAtividade.IsPrimaryKey = False
            colvarFKAtividade.IsForeignKey = False
            colvarFKAtividade.IsReadOnly = False
            schema.Columns.Add(colvarFKAtividade)

            ' Index 4.
            Dim colvarFKFonteFinanciamento As New TableSchema.TableColumn(schema)
            colvarFKFonteFinanciamento.ColumnName = "FK_FonteFinanciamento"
            colvarFKFonteFinanciamento.DataType = DbType.Int32
            colvarFKFonteFinanciamento.MaxLength = 0
            colvarFKFonteFinanciamento.AutoIncrement = False
            colvarFKFonteFinanciamento.IsNullable = True
            colvarFKFonteFinanciamento.IsPrimaryKey = False
            colvarFKFonteFinanciamento.IsForeignKey = False
            colvarFKFonteFinanciamento.IsReadOnly = False
            schema.Columns.Add(colvarFKFonteFinanciamento)

            ' Index 5. This and the next three columns are ordinary nullable columns in this
            ' schema, nothing more.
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

            ' Index 6. MaxLength 50 on an AnsiString describes a non-Unicode string of up to 50
            ' characters.
            Dim colvarCreatedBy As New TableSchema.TableColumn(schema)
            colvarCreatedBy.ColumnName = "CreatedBy"
            colvarCreatedBy.DataType = DbType.AnsiString
            colvarCreatedBy.MaxLength = 50
            colvarCreatedBy.AutoIncrement = False
            colvarCreatedBy.IsNullable = True
            colvarCreatedBy.IsPrimaryKey = False
            colvarCreatedBy.IsForeignKey = False
            colvarCreatedBy.IsReadOnly = False
            schema.Columns.Add(colvarCreatedBy)

            ' Index 7.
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

            ' Index 8, same length rule as CreatedBy.
            Dim colvarModifiedBy As New TableSchema.TableColumn(schema)
            colvarModifiedBy.ColumnName = "ModifiedBy"
            colvarModifiedBy.DataType = DbType.AnsiString
            colvarModifiedBy.MaxLength = 50
            colvarModifiedBy.AutoIncrement = False
            colvarModifiedBy.IsNullable = True
            colvarModifiedBy.IsPrimaryKey = False
            colvarModifiedBy.IsForeignKey = False
            colvarModifiedBy.IsReadOnly = False
            schema.Columns.Add(colvarModifiedBy)

            ' Index 9. Note the mixed case "Fk_Folio": it must match the Columns structure and the
            ' property name exactly.
            Dim colvarFk_Folio As New TableSchema.TableColumn(schema)
            colvarFk_Folio.ColumnName = "Fk_Folio"
            colvarFk_Folio.DataType = DbType.Int32
            colvarFk_Folio.MaxLength = 0
            colvarFk_Folio.AutoIncrement = False
            colvarFk_Folio.IsNullable = True
            colvarFk_Folio.IsPrimaryKey = False
            colvarFk_Folio.IsForeignKey = False
            colvarFk_Folio.IsReadOnly = False
            schema.Columns.Add(colvarFk_Folio)

            ' Index 10, a nullable bit-style Boolean.
            Dim colvarPessoal As New TableSchema.TableColumn(schema)
            colvarPessoal.ColumnName = "Pessoal"
            colvarPessoal.DataType = DbType.Boolean
            colvarPessoal.MaxLength = 0
            colvarPessoal.AutoIncrement = False
            colvarPessoal.IsNullable = True
            colvarPessoal.IsPrimaryKey = False
            colvarPessoal.IsForeignKey = False
            colvarPessoal.IsReadOnly = False
            schema.Columns.Add(colvarPessoal)

            ' Index 11, the last column. The highest index used by the typed-column accessors is
            ' 11.
            Dim colvarFKLogImpIGEFE As New TableSchema.TableColumn(schema)
            colvarFKLogImpIGEFE.ColumnName = "FK_LogImpIGEFE"
            colvarFKLogImpIGEFE.DataType = DbType.Int32
            colvarFKLogImpIGEFE.MaxLength = 0
            colvarFKLogImpIGEFE.AutoIncrement = False
            colvarFKLogImpIGEFE.IsNullable = True
            colvarFKLogImpIGEFE.IsPrimaryKey = False
            colvarFKLogImpIGEFE.IsForeignKey = False
            colvarFKLogImpIGEFE.IsReadOnly = False
            schema.Columns.Add(colvarFKLogImpIGEFE)

            ' BaseSchema is assigned before provider registration, so the Schema property returns
            ' this table from now on.
            BaseSchema = schema
            ' add this schema to the provider
            ' so we can query it later
            DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_Orcamento", schema)
        End If
    End Sub

#End Region

#Region "Querying"

    ''' <summary>
    ''' Starts a query over this table's schema, building the schema first if needed.
    ''' </summary>
    Public Shared Function CreateQuery() As Query
        Return New Query(Schema)
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' The primary key getter reads a non-nullable Integer, because the column is declared
    ''' non-nullable.
    ''' </summary>
    <XmlAttribute("PK_Orcamento")> _
    Public Property PK_Orcamento() As Integer
        Get
            Return GetColumnValue(Of Integer)(Columns.PK_Orcamento)
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.PK_Orcamento, value)
        End Set
    End Property

    ''' <summary>
    ''' A null column reads as 0, so a stored 0 and a null cannot be told apart here. Use
    ''' FK_EscolaHasValue to tell them apart. Setting any Integer always stores a non-null value.
    ''' </summary>
    <XmlAttribute("FK_Escola")> _
    Public Property FK_Escola() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Escola, value)
        End Set
    End Property

    ''' <summary>
    ''' Nullability switch for FK_Escola. Setting False stores Nothing. Setting True stores 0 only
    ''' when the column is null; an existing value is left unchanged. For example, null -&gt; True
    ''' gives 0 and HasValue True, while 7 -&gt; True stays 7.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_EscolaHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_Escola, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue) Then
                SetColumnValue(Columns.FK_Escola, 0)
            End If
        End Set

    End Property

    ''' <summary>
    ''' Null reads as 0, like the other nullable integer columns.
    ''' </summary>
    <XmlAttribute("AnoEconomico")> _
    Public Property AnoEconomico() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.AnoEconomico, value)
        End Set
    End Property

    ''' <summary>
    ''' Same switch rule as FK_EscolaHasValue: False clears the column, and True fills in 0 only if
    ''' it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AnoEconomicoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.AnoEconomico, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.AnoEconomico).HasValue) Then
                SetColumnValue(Columns.AnoEconomico, 0)
            End If
        End Set

    End Property

    ''' <summary>
    ''' Null reads as 0.
    ''' </summary>
    <XmlAttribute("FK_Atividade")> _
    Public Property FK_Atividade() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Atividade)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_Atividade, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column. True stores 0 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_AtividadeHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_Atividade).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_Atividade, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.FK_Atividade).HasValue) Then
                SetColumnValue(Columns.FK_Atividade, 0)
            End If
        End Set

    End Property

    ''' <summary>
    ''' Null reads as 0.
    ''' </summary>
    <XmlAttribute("FK_FonteFinanciamento")> _
    Public Property FK_FonteFinanciamento() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_FonteFinanciamento, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column. True stores 0 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_FonteFinanciamentoHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_FonteFinanciamento, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.FK_FonteFinanciamento).HasValue) Then
                SetColumnValue(Columns.FK_FonteFinanciamento, 0)
            End If
        End Set

    End Property

    ''' <summary>
    ''' A null column reads as 1 January 1900 instead of DateTime.MinValue, so callers should check
    ''' CreatedOnHasValue rather than compare against MinValue.
    ''' </summary>
    <XmlAttribute("CreatedOn")> _
    Public Property CreatedOn() As DateTime
        Get
            Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.CreatedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null CreatedOn stores 1 January 1900, the same value the getter reports
    ''' for null. Setting False stores Nothing.
    ''' </summary>
    <XmlIgnore()> _
    Public Property CreatedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.CreatedOn, Nothing)
            ElseIf value And (Not GetColumnValue(Of DateTime?)(Columns.CreatedOn).HasValue) Then
                SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
            End If
        End Set

    End Property

    ''' <summary>
    ''' Strings map straight through, with no null substitution: a null column reads as Nothing.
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
    ''' A null column reads as 1 January 1900, the same rule as CreatedOn.
    ''' </summary>
    <XmlAttribute("ModifiedOn")> _
    Public Property ModifiedOn() As DateTime
        Get
            Dim Value As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return New DateTime(1900, 1, 1)
            End If
        End Get
        Set(value As DateTime)
            SetColumnValue(Columns.ModifiedOn, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null value fills in 1 January 1900. Setting False clears the column.
    ''' </summary>
    <XmlIgnore()> _
    Public Property ModifiedOnHasValue() As Boolean
        Get
            If GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.ModifiedOn, Nothing)
            ElseIf value And (Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn).HasValue) Then
                SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
            End If
        End Set

    End Property

    ''' <summary>
    ''' Passed straight through, including Nothing.
    ''' </summary>
    <XmlAttribute("ModifiedBy")> _
    Public Property ModifiedBy() As String
        Get
            Return GetColumnValue(Of String)(Columns.ModifiedBy)
        End Get
        Set(value As String)
            SetColumnValue(Columns.ModifiedBy, value)
        End Set
    End Property

    ''' <summary>
    ''' Null reads as 0.
    ''' </summary>
    <XmlAttribute("Fk_Folio")> _
    Public Property Fk_Folio() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_Folio)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.Fk_Folio, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column. True stores 0 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Fk_FolioHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.Fk_Folio).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.Fk_Folio, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.Fk_Folio).HasValue) Then
                SetColumnValue(Columns.Fk_Folio, 0)
            End If
        End Set

    End Property

    ''' <summary>
    ''' A null column reads as False, indistinguishable from a stored False unless PessoalHasValue
    ''' is checked.
    ''' </summary>
    <XmlAttribute("Pessoal")> _
    Public Property Pessoal() As Boolean
        Get
            Dim Value As Boolean? = GetColumnValue(Of Boolean?)(Columns.Pessoal)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return False
            End If
        End Get
        Set(value As Boolean)
            SetColumnValue(Columns.Pessoal, value)
        End Set
    End Property

    ''' <summary>
    ''' Setting True on a null Pessoal stores False. Setting False stores Nothing, which differs
    ''' from the stored value False.
    ''' </summary>
    <XmlIgnore()> _
    Public Property PessoalHasValue() As Boolean
        Get
            If GetColumnValue(Of Boolean?)(Columns.Pessoal).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.Pessoal, Nothing)
            ElseIf value And (Not GetColumnValue(Of Boolean?)(Columns.Pessoal).HasValue) Then
                SetColumnValue(Columns.Pessoal, False)
            End If
        End Set

    End Property

    ''' <summary>
    ''' Null reads as 0.
    ''' </summary>
    <XmlAttribute("FK_LogImpIGEFE")> _
    Public Property FK_LogImpIGEFE() As Integer
        Get
            Dim Value As Integer? = GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE)
            If Value.HasValue Then
                Return Value.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            SetColumnValue(Columns.FK_LogImpIGEFE, value)
        End Set
    End Property

    ''' <summary>
    ''' False clears the column. True stores 0 only when it is null.
    ''' </summary>
    <XmlIgnore()> _
    Public Property FK_LogImpIGEFEHasValue() As Boolean
        Get
            If GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE).HasValue Then
                Return True
            Else
                Return False
            End If
        End Get

        Set(value As Boolean)
            If Not value Then
                SetColumnValue(Columns.FK_LogImpIGEFE, Nothing)
            ElseIf value And (Not GetColumnValue(Of Integer?)(Columns.FK_LogImpIGEFE).HasValue) Then
                SetColumnValue(Columns.FK_LogImpIGEFE, 0)
            End If
        End Set

    End Property

#End Region

    ' <summary>
    ' Inserts a record, can be used with the Object Data Source
    ' </summary>
    Public Shared Sub Insert(varFK_Escola As Integer, varAnoEconomico As Integer, varFK_Atividade As Integer, varFK_FonteFinanciamento As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFk_Folio As Integer, varPessoal As Boolean, varFK_LogImpIGEFE As Integer)
        ' The parameterless constructor applies the defaults and marks the row new, so Save below
        ' inserts it.
        Dim item As New E_Orcamento()

        ' Each argument is a non-nullable type, so every nullable numeric, date and Boolean column
        ' is saved with a value, never null. For example, passing 0 for varFK_Escola stores 0, not
        ' null. Only the two String arguments can produce nulls.
        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FK_Atividade = varFK_Atividade

        item.FK_FonteFinanciamento = varFK_FonteFinanciamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Fk_Folio = varFk_Folio

        item.Pessoal = varPessoal

        item.FK_LogImpIGEFE = varFK_LogImpIGEFE
        ' Inside a web request, the signed-in web user's name is passed to Save. Outside one, the
        ' current thread principal's name is used.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    ' <summary>
    ' Updates a record, can be used with the Object Data Source
    ' </summary>
    Public Shared Sub Update(varPK_Orcamento As Integer, varFK_Escola As Integer, varAnoEconomico As Integer, varFK_Atividade As Integer, varFK_FonteFinanciamento As Integer, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String, varFk_Folio As Integer, varPessoal As Boolean, varFK_LogImpIGEFE As Integer)
        ' Builds a fresh object rather than loading the row, so every column is overwritten from
        ' the arguments. The row is matched only by varPK_Orcamento.
        Dim item As New E_Orcamento()

        item.PK_Orcamento = varPK_Orcamento

        item.FK_Escola = varFK_Escola

        item.AnoEconomico = varAnoEconomico

        item.FK_Atividade = varFK_Atividade

        item.FK_FonteFinanciamento = varFK_FonteFinanciamento

        item.CreatedOn = varCreatedOn

        item.CreatedBy = varCreatedBy

        item.ModifiedOn = varModifiedOn

        item.ModifiedBy = varModifiedBy

        item.Fk_Folio = varFk_Folio

        item.Pessoal = varPessoal

        item.FK_LogImpIGEFE = varFK_LogImpIGEFE

        ' Clearing IsNew makes Save issue an update keyed by PK_Orcamento instead of an insert.
        item.IsNew = False
        ' Same user-name choice as in Insert.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)

        End If
    End Sub

#Region "Typed Columns"

    ''' <summary>
    ''' Looks the column up by position, not by name, so it depends on PK_Orcamento being the first
    ''' column added in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property PK_OrcamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(0)
        End Get
    End Property

    ''' <summary>
    ''' Position 1 must stay FK_Escola in GetTableSchema.
    ''' </summary>
    Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(1)
        End Get
    End Property

    ''' <summary>
    ''' Position 2.
    ''' </summary>
    Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(2)
        End Get
    End Property

    ''' <summary>
    ''' Position 3.
    ''' </summary>
    Public Shared ReadOnly Property FK_AtividadeColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(3)
        End Get
    End Property

    ''' <summary>
    ''' Position 4.
    ''' </summary>
    Public Shared ReadOnly Property FK_FonteFinanciamentoColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(4)
        End Get
    End Property

    ''' <summary>
    ''' Position 5.
    ''' </summary>
    Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(5)
        End Get
    End Property

    ''' <summary>
    ''' Position 6.
    ''' </summary>
    Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(6)
        End Get
    End Property

    ''' <summary>
    ''' Position 7.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(7)
        End Get
    End Property

    ''' <summary>
    ''' Position 8.
    ''' </summary>
    Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(8)
        End Get
    End Property

    ''' <summary>
    ''' Position 9.
    ''' </summary>
    Public Shared ReadOnly Property Fk_FolioColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(9)
        End Get
    End Property

    ''' <summary>
    ''' Position 10.
    ''' </summary>
    Public Shared ReadOnly Property PessoalColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(10)
        End Get
    End Property

    ''' <summary>
    ''' Position 11, the last column added in GetTableSchema. Adding a column before it would shift
    ''' this index.
    ''' </summary>
    Public Shared ReadOnly Property FK_LogImpIGEFEColumn() As TableSchema.TableColumn
        Get
            Return Schema.Columns(11)
        End Get
    End Property

#End Region

#Region "Columns Struct"
    ''' <summary>
    ''' Column-name constants passed to GetColumnValue and SetColumnValue. Each value must match the
    ''' ColumnName set in GetTableSchema.
    ''' </summary>
    Public Structure Columns

        ''' <summary>
        ''' A Visual Basic Structure must declare at least one instance member, and this field
        ''' exists for that.
        ''' </summary>
        Dim x As Integer
        ''' <summary>
        ''' These are Shared fields, not constants, so assigning to one at run time would change the
        ''' name every property uses for that column.
        ''' </summary>
        Public Shared PK_Orcamento As String = "PK_Orcamento"
        Public Shared FK_Escola As String = "FK_Escola"
        Public Shared AnoEconomico As String = "AnoEconomico"
        Public Shared FK_Atividade As String = "FK_Atividade"
        Public Shared FK_FonteFinanciamento As String = "FK_FonteFinanciamento"
        Public Shared CreatedOn As String = "CreatedOn"
        Public Shared CreatedBy As String = "CreatedBy"
        Public Shared ModifiedOn As String = "ModifiedOn"
        Public Shared ModifiedBy As String = "ModifiedBy"
        Public Shared Fk_Folio As String = "Fk_Folio"
        Public Shared Pessoal As String = "Pessoal"
        Public Shared FK_LogImpIGEFE As String = "FK_LogImpIGEFE"

    End Structure

#End Region
End Class
End Namespace
