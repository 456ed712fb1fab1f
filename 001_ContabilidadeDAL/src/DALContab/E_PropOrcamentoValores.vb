' Maps one row of the E_PropOrcamentoValores table in the dbo schema to a SubSonic ActiveRecord
' object, reached through the provider named "SubSonicProviderContabilidade". Every constructor
' first builds or reuses a shared table schema that lists the 22 columns in a fixed order. The
' typed properties read and write column values by the names held in the Columns structure. The
' shared Insert and Update methods copy flat arguments into a new instance and save it under the
' current user's name. The names in the Columns structure and the order of the Column accessors
' must both stay in step with the schema built in GetTableSchema.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab

    ''' <summary>
    ''' This is an ActiveRecord class which wraps the E_PropOrcamentoValores table.
    ''' </summary>
    <Serializable()> _
    Public Class E_PropOrcamentoValores
        Inherits ActiveRecord(Of E_PropOrcamentoValores)

#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds a blank record for insertion: the schema is ensured first so that SetDefaults has
        ''' column definitions to work from, and MarkNew makes a later Save insert rather than
        ''' update.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            MarkNew()
        End Sub


        ''' <summary>
        ''' Builds a new record that skips InitSetDefaults altogether; when useDatabaseDefaults is
        ''' True, ForceDefaults is applied instead, and when it is False no defaults are applied at
        ''' all. The record is still marked new, so Save inserts it.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            MarkNew()
        End Sub

        ''' <summary>
        ''' Wraps SetDefaults so the default, key and column constructors share one defaulting step
        ''' that runs after the schema exists and before any load.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Sets defaults first and then loads the row whose primary key equals keyID, so any column
        ''' value that comes back from the load replaces the default. What the object holds when no
        ''' row matches depends on LoadByKey.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by matching one column against a value. columnName should be one of the
        ''' names in the Columns structure, because those are the names the schema knows.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Shared so that the Schema property and every constructor can make sure the table
        ''' definition exists before any column is read or written.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Shadows the inherited Schema so that callers on this type get the lazily built schema
        ''' for this table. The first read builds it, and later reads return the same shared object.
        ''' </summary>
        Public Shared Shadows ReadOnly Property Schema() As TableSchema.Table
            Get
                ' Covers access through CreateQuery or the typed Column accessors before any
                ' instance has been constructed.
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property

        ''' <summary>
        ''' Builds the table definition only once for each type. Each column declares its SQL name,
        ''' DbType, maximum length and flags, and the order of the Add calls sets the position that
        ''' each typed Column accessor reads by index.
        ''' </summary>
        Private Shared Sub GetTableSchema()

            ' Returns at once when the schema already exists, so repeated constructor calls do not
            ' rebuild the definition or register it a second time with the provider.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schema As New TableSchema.Table("E_PropOrcamentoValores", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Starts from an empty collection, so only the columns added below are known to
                ' queries and saves.
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns

                Dim colvarPKPropOrcamentoValores As New TableSchema.TableColumn(schema)
                ' Primary key column: it is Int32, it cannot be null, and its MaxLength is 0
                ' because length only applies to the string columns.
                colvarPKPropOrcamentoValores.ColumnName = "PK_PropOrcamentoValores"
                colvarPKPropOrcamentoValores.DataType = DbType.Int32
                colvarPKPropOrcamentoValores.MaxLength = 0
                ' Marked AutoIncrement, so the database produces the key on insert. Insert
                ' therefore never sets it, while Update has to supply it so that the right row is
                ' targeted.
                colvarPKPropOrcamentoValores.AutoIncrement = True
                colvarPKPropOrcamentoValores.IsNullable = False
                colvarPKPropOrcamentoValores.IsPrimaryKey = True
                colvarPKPropOrcamentoValores.IsForeignKey = False
                colvarPKPropOrcamentoValores.IsReadOnly = False
                schema.Columns.Add(colvarPKPropOrcamentoValores)

                ' The string columns are AnsiString, which is non-Unicode text, and each one is
                ' nullable. MaxLength records the largest length allowed for the column, here 10
                ' characters.
                Dim colvarFF As New TableSchema.TableColumn(schema)
                colvarFF.ColumnName = "FF"
                colvarFF.DataType = DbType.AnsiString
                colvarFF.MaxLength = 10
                colvarFF.AutoIncrement = False
                colvarFF.IsNullable = True
                colvarFF.IsPrimaryKey = False
                colvarFF.IsForeignKey = False
                colvarFF.IsReadOnly = False
                schema.Columns.Add(colvarFF)

                Dim colvarAtividade As New TableSchema.TableColumn(schema)
                colvarAtividade.ColumnName = "Atividade"
                colvarAtividade.DataType = DbType.AnsiString
                colvarAtividade.MaxLength = 10
                colvarAtividade.AutoIncrement = False
                colvarAtividade.IsNullable = True
                colvarAtividade.IsPrimaryKey = False
                colvarAtividade.IsForeignKey = False
                colvarAtividade.IsReadOnly = False
                schema.Columns.Add(colvarAtividade)

                ' Bloco is the narrowest text column, with a MaxLength of 5 characters.
                Dim colvarBloco As New TableSchema.TableColumn(schema)
                colvarBloco.ColumnName = "Bloco"
                colvarBloco.DataType = DbType.AnsiString
                colvarBloco.MaxLength = 5
                colvarBloco.AutoIncrement = False
                colvarBloco.IsNullable = True
                colvarBloco.IsPrimaryKey = False
                colvarBloco.IsForeignKey = False
                colvarBloco.IsReadOnly = False
                schema.Columns.Add(colvarBloco)

                ' ClEconomica1, ClEconomica2 and ContaPOC share a limit of 50 characters each.
                Dim colvarClEconomica1 As New TableSchema.TableColumn(schema)
                colvarClEconomica1.ColumnName = "ClEconomica1"
                colvarClEconomica1.DataType = DbType.AnsiString
                colvarClEconomica1.MaxLength = 50
                colvarClEconomica1.AutoIncrement = False
                colvarClEconomica1.IsNullable = True
                colvarClEconomica1.IsPrimaryKey = False
                colvarClEconomica1.IsForeignKey = False
                colvarClEconomica1.IsReadOnly = False
                schema.Columns.Add(colvarClEconomica1)

                Dim colvarClEconomica2 As New TableSchema.TableColumn(schema)
                colvarClEconomica2.ColumnName = "ClEconomica2"
                colvarClEconomica2.DataType = DbType.AnsiString
                colvarClEconomica2.MaxLength = 50
                colvarClEconomica2.AutoIncrement = False
                colvarClEconomica2.IsNullable = True
                colvarClEconomica2.IsPrimaryKey = False
                colvarClEconomica2.IsForeignKey = False
                colvarClEconomica2.IsReadOnly = False
                schema.Columns.Add(colvarClEconomica2)

                Dim colvarContaPOC As New TableSchema.TableColumn(schema)
                colvarContaPOC.ColumnName = "ContaPOC"
                colvarContaPOC.DataType = DbType.AnsiString
                colvarContaPOC.MaxLength = 50
                colvarContaPOC.AutoIncrement = False
                colvarContaPOC.IsNullable = True
                colvarContaPOC.IsPrimaryKey = False
                colvarContaPOC.IsForeignKey = False
                colvarContaPOC.IsReadOnly = False
                schema.Columns.Add(colvarContaPOC)

                ' The two description columns allow up to 255 characters each.
                Dim colvarDescClEconomica As New TableSchema.TableColumn(schema)
                colvarDescClEconomica.ColumnName = "DescClEconomica"
                colvarDescClEconomica.DataType = DbType.AnsiString
                colvarDescClEconomica.MaxLength = 255
                colvarDescClEconomica.AutoIncrement = False
                colvarDescClEconomica.IsNullable = True
                colvarDescClEconomica.IsPrimaryKey = False
                colvarDescClEconomica.IsForeignKey = False
                colvarDescClEconomica.IsReadOnly = False
                schema.Columns.Add(colvarDescClEconomica)

                Dim colvarDescricaoPOCE As New TableSchema.TableColumn(schema)
                colvarDescricaoPOCE.ColumnName = "DescricaoPOCE"
                colvarDescricaoPOCE.DataType = DbType.AnsiString
                colvarDescricaoPOCE.MaxLength = 255
                colvarDescricaoPOCE.AutoIncrement = False
                colvarDescricaoPOCE.IsNullable = True
                colvarDescricaoPOCE.IsPrimaryKey = False
                colvarDescricaoPOCE.IsForeignKey = False
                colvarDescricaoPOCE.IsReadOnly = False
                schema.Columns.Add(colvarDescricaoPOCE)

                ' This column and ValRegistadoAnoAnterior and PropostaAno are nullable Doubles, so
                ' their properties below pair a zero-defaulting getter with a HasValue flag that
                ' can express NULL.
                Dim colvarValCorrigidoAnoAnterior As New TableSchema.TableColumn(schema)
                colvarValCorrigidoAnoAnterior.ColumnName = "ValCorrigidoAnoAnterior"
                colvarValCorrigidoAnoAnterior.DataType = DbType.Double
                colvarValCorrigidoAnoAnterior.MaxLength = 0
                colvarValCorrigidoAnoAnterior.AutoIncrement = False
                colvarValCorrigidoAnoAnterior.IsNullable = True
                colvarValCorrigidoAnoAnterior.IsPrimaryKey = False
                colvarValCorrigidoAnoAnterior.IsForeignKey = False
                colvarValCorrigidoAnoAnterior.IsReadOnly = False
                schema.Columns.Add(colvarValCorrigidoAnoAnterior)

                Dim colvarValRegistadoAnoAnterior As New TableSchema.TableColumn(schema)
                colvarValRegistadoAnoAnterior.ColumnName = "ValRegistadoAnoAnterior"
                colvarValRegistadoAnoAnterior.DataType = DbType.Double
                colvarValRegistadoAnoAnterior.MaxLength = 0
                colvarValRegistadoAnoAnterior.AutoIncrement = False
                colvarValRegistadoAnoAnterior.IsNullable = True
                colvarValRegistadoAnoAnterior.IsPrimaryKey = False
                colvarValRegistadoAnoAnterior.IsForeignKey = False
                colvarValRegistadoAnoAnterior.IsReadOnly = False
                schema.Columns.Add(colvarValRegistadoAnoAnterior)

                ' Justificacao is the widest text column, with a MaxLength of 1000 characters.
                Dim colvarJustificacao As New TableSchema.TableColumn(schema)
                colvarJustificacao.ColumnName = "Justificacao"
                colvarJustificacao.DataType = DbType.AnsiString
                colvarJustificacao.MaxLength = 1000
                colvarJustificacao.AutoIncrement = False
                colvarJustificacao.IsNullable = True
                colvarJustificacao.IsPrimaryKey = False
                colvarJustificacao.IsForeignKey = False
                colvarJustificacao.IsReadOnly = False
                schema.Columns.Add(colvarJustificacao)

                ' NumElementos, Ano and FK_Orcamento are nullable Int32 columns and follow the
                ' same zero-default and HasValue pattern as the Doubles.
                Dim colvarNumElementos As New TableSchema.TableColumn(schema)
                colvarNumElementos.ColumnName = "NumElementos"
                colvarNumElementos.DataType = DbType.Int32
                colvarNumElementos.MaxLength = 0
                colvarNumElementos.AutoIncrement = False
                colvarNumElementos.IsNullable = True
                colvarNumElementos.IsPrimaryKey = False
                colvarNumElementos.IsForeignKey = False
                colvarNumElementos.IsReadOnly = False
                schema.Columns.Add(colvarNumElementos)

                Dim colvarPropostaAno As New TableSchema.TableColumn(schema)
                colvarPropostaAno.ColumnName = "PropostaAno"
                colvarPropostaAno.DataType = DbType.Double
                colvarPropostaAno.MaxLength = 0
                colvarPropostaAno.AutoIncrement = False
                colvarPropostaAno.IsNullable = True
                colvarPropostaAno.IsPrimaryKey = False
                colvarPropostaAno.IsForeignKey = False
                colvarPropostaAno.IsReadOnly = False
                schema.Columns.Add(colvarPropostaAno)

                Dim colvarAno As New TableSchema.TableColumn(schema)
                colvarAno.ColumnName = "Ano"
                colvarAno.DataType = DbType.Int32
                colvarAno.MaxLength = 0
                colvarAno.AutoIncrement = False
                colvarAno.IsNullable = True
                colvarAno.IsPrimaryKey = False
                colvarAno.IsForeignKey = False
                colvarAno.IsReadOnly = False
                schema.Columns.Add(colvarAno)

                ' Declared with IsForeignKey set to False, so the schema records no relation for
                ' this column even though it holds an integer that refers to another record.
                Dim colvarFKOrcamento As New TableSchema.TableColumn(schema)
                colvarFKOrcamento.ColumnName = "FK_Orcamento"
                colvarFKOrcamento.DataType = DbType.Int32
                colvarFKOrcamento.MaxLength = 0
                colvarFKOrcamento.AutoIncrement = False
                colvarFKOrcamento.IsNullable = True
                colvarFKOrcamento.IsPrimaryKey = False
                colvarFKOrcamento.IsForeignKey = False
                colvarFKOrcamento.IsReadOnly = False
                schema.Columns.Add(colvarFKOrcamento)

                ' The audit columns come in pairs: a nullable DateTime for the "On" column and a
                ' 250-character AnsiString for the "By" column, repeated for Created, Modified and
                ' Deleted.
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

                ' Assigned only after every column has been added, so the Schema property never
                ' returns a definition that is only partly built.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("E_PropOrcamentoValores", schema)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new Query bound to this table's schema; going through the Schema property
        ''' builds the schema first if needed.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Props"

        ''' <summary>
        ''' The XmlAttribute on each mapped property serializes it as an XML attribute named after
        ''' its column.
        ''' </summary>
        <XmlAttribute("PK_PropOrcamentoValores")> _
        Public Property PK_PropOrcamentoValores() As Integer
            Get
                ' Each getter and setter goes through the column name held in the Columns
                ' structure, so that name must match the ColumnName set in GetTableSchema.
                Return GetColumnValue(Of Integer)(Columns.PK_PropOrcamentoValores)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PropOrcamentoValores, value)
            End Set
        End Property

        ''' <summary>
        ''' String properties pass Nothing straight through in both directions, so a NULL column
        ''' reads as Nothing and is not replaced with an empty string.
        ''' </summary>
        <XmlAttribute("FF")> _
        Public Property FF() As String
            Get
                Return GetColumnValue(Of String)(Columns.FF)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.FF, value)
            End Set
        End Property

        <XmlAttribute("Atividade")> _
        Public Property Atividade() As String
            Get
                Return GetColumnValue(Of String)(Columns.Atividade)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Atividade, value)
            End Set
        End Property

        <XmlAttribute("Bloco")> _
        Public Property Bloco() As String
            Get
                Return GetColumnValue(Of String)(Columns.Bloco)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Bloco, value)
            End Set
        End Property

        <XmlAttribute("ClEconomica1")> _
        Public Property ClEconomica1() As String
            Get
                Return GetColumnValue(Of String)(Columns.ClEconomica1)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ClEconomica1, value)
            End Set
        End Property

        <XmlAttribute("ClEconomica2")> _
        Public Property ClEconomica2() As String
            Get
                Return GetColumnValue(Of String)(Columns.ClEconomica2)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ClEconomica2, value)
            End Set
        End Property

        <XmlAttribute("ContaPOC")> _
        Public Property ContaPOC() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaPOC)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ContaPOC, value)
            End Set
        End Property

        <XmlAttribute("DescClEconomica")> _
        Public Property DescClEconomica() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescClEconomica)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescClEconomica, value)
            End Set
        End Property

        <XmlAttribute("DescricaoPOCE")> _
        Public Property DescricaoPOCE() As String
            Get
                Return GetColumnValue(Of String)(Columns.DescricaoPOCE)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.DescricaoPOCE, value)
            End Set
        End Property

        <XmlAttribute("ValCorrigidoAnoAnterior")> _
        Public Property ValCorrigidoAnoAnterior() As Double
            Get
                ' A NULL column reads as 0, so a stored zero and a NULL look the same here; use
                ' ValCorrigidoAnoAnteriorHasValue to tell the two apart.
                Dim m As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValCorrigidoAnoAnterior)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Double)
                ' Always stores a real number, so this setter cannot clear the column; to write
                ' NULL, set the HasValue property to False.
                SetColumnValue(Columns.ValCorrigidoAnoAnterior, value)
            End Set
        End Property
        ''' <summary>
        ''' XmlIgnore keeps this helper flag out of XML, so only the value attribute itself is
        ''' serialized.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValCorrigidoAnoAnteriorHasValue() As Boolean
            Get
                ' Reports whether the underlying column is non-null, which the value getter alone
                ' cannot show.
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValCorrigidoAnoAnterior) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Reads the current value before deciding, so that setting True on a column that
                ' already holds a value leaves that value alone.
                Dim m = GetColumnValue(Of Nullable(Of Double))(Columns.ValCorrigidoAnoAnterior)
                ' False writes NULL. True on a NULL column writes 0, so a NULL becomes 0. True on
                ' a column holding 12.5 changes nothing, and the column keeps 12.5.
                If value = False Then
                    SetColumnValue(Columns.ValCorrigidoAnoAnterior, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.ValCorrigidoAnoAnterior, 0)
                End If
            End Set
        End Property

        <XmlAttribute("ValRegistadoAnoAnterior")> _
        Public Property ValRegistadoAnoAnterior() As Double
            Get
                ' Same pattern as ValCorrigidoAnoAnterior: a NULL column is reported as 0.
                Dim m As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValRegistadoAnoAnterior)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.ValRegistadoAnoAnterior, value)
            End Set
        End Property
        ''' <summary>
        ''' Tells a NULL ValRegistadoAnoAnterior apart from a stored 0; the setter clears the column
        ''' or sets it to 0 in the same way as the other HasValue flags.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValRegistadoAnoAnteriorHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.ValRegistadoAnoAnterior) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Double))(Columns.ValRegistadoAnoAnterior)
                If value = False Then
                    SetColumnValue(Columns.ValRegistadoAnoAnterior, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.ValRegistadoAnoAnterior, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Justificacao")> _
        Public Property Justificacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Justificacao)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Justificacao, value)
            End Set
        End Property

        <XmlAttribute("NumElementos")> _
        Public Property NumElementos() As Integer
            Get
                ' Read as a nullable Integer, so a NULL column gives 0 instead of failing the
                ' conversion.
                Dim m As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumElementos)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.NumElementos, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False clears NumElementos to NULL, and setting True fills a NULL with 0 while
        ''' keeping any existing count.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumElementosHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.NumElementos) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Integer))(Columns.NumElementos)
                If value = False Then
                    SetColumnValue(Columns.NumElementos, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.NumElementos, 0)
                End If
            End Set
        End Property

        <XmlAttribute("PropostaAno")> _
        Public Property PropostaAno() As Double
            Get
                ' A NULL proposal value is reported as 0.
                Dim m As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.PropostaAno)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Double)
                SetColumnValue(Columns.PropostaAno, value)
            End Set
        End Property
        ''' <summary>
        ''' For PropostaAno, True only has an effect when the column is NULL, in which case 0 is
        ''' written; False always writes NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property PropostaAnoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Double))(Columns.PropostaAno) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Double))(Columns.PropostaAno)
                If value = False Then
                    SetColumnValue(Columns.PropostaAno, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.PropostaAno, 0)
                End If
            End Set
        End Property

        <XmlAttribute("Ano")> _
        Public Property Ano() As Integer
            Get
                ' A NULL Ano reads as 0, which callers can only tell apart from a stored 0 through
                ' AnoHasValue.
                Dim m As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Ano, value)
            End Set
        End Property
        ''' <summary>
        ''' Clears Ano to NULL when set to False, or fills a NULL Ano with 0 when set to True.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.Ano) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
                If value = False Then
                    SetColumnValue(Columns.Ano, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.Ano, 0)
                End If
            End Set
        End Property

        <XmlAttribute("FK_Orcamento")> _
        Public Property FK_Orcamento() As Integer
            Get
                ' A NULL FK_Orcamento reads as 0, so a record with no link cannot be told apart
                ' from one that refers to key 0 without checking FK_OrcamentoHasValue.
                Dim m As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Orcamento)
                If Not m.HasValue Then
                    Return 0
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Orcamento, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting this to False is the only way shown to store FK_Orcamento as NULL, because the
        ''' Integer setter always writes a number.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_OrcamentoHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Orcamento) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Orcamento)
                If value = False Then
                    SetColumnValue(Columns.FK_Orcamento, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.FK_Orcamento, 0)
                End If
            End Set
        End Property

        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                ' A NULL date is reported as the fixed fallback DateTime built below, never as an
                ' exception or as DateTime.MinValue.
                Dim m As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If Not m.HasValue Then
                    ' Callers that compare against this fallback value are really testing for
                    ' NULL; CreatedOnHasValue does the same test directly.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' For the date flags, setting True on a NULL column writes the same fallback DateTime that
        ''' the getter returns, so reading the value and then the flag stays consistent.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Date))(Columns.CreatedOn)
                If value = False Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not m.HasValue Then
                    ' Writes the fallback date instead of 0, which keeps the column a valid
                    ' DateTime.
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
        Public Property ModifiedOn() As Date
            Get
                ' Same NULL-to-fallback rule as CreatedOn, applied to the modification time.
                Dim m As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If Not m.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Clears ModifiedOn to NULL or fills a NULL ModifiedOn with the fallback date, following
        ''' the CreatedOn flag.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Date))(Columns.ModifiedOn)
                If value = False Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not m.HasValue Then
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

        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                ' A NULL DeletedOn reads as the fallback date, so callers testing the value
                ' directly should compare with that fallback or use DeletedOnHasValue.
                Dim m As Nullable(Of Date) = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If Not m.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return m.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property
        ''' <summary>
        ''' Setting False clears DeletedOn to NULL; setting True fills a NULL DeletedOn with the
        ''' fallback date.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn) IsNot Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim m = GetColumnValue(Of Nullable(Of Date))(Columns.DeletedOn)
                If value = False Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not m.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Plain string audit column with a limit of 250 characters; Nothing is stored as NULL.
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


        '''<summary>
        '''Inserts a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Insert(ByVal varFF As String, ByVal varAtividade As String, ByVal varBloco As String, ByVal varClEconomica1 As String, ByVal varClEconomica2 As String, ByVal varContaPOC As String, ByVal varDescClEconomica As String, ByVal varDescricaoPOCE As String, ByVal varValCorrigidoAnoAnterior As Double, ByVal varValRegistadoAnoAnterior As Double, ByVal varJustificacao As String, ByVal varNumElementos As Integer, ByVal varPropostaAno As Double, ByVal varAno As Integer, ByVal varFK_Orcamento As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' The parameterless constructor marks the item new and applies defaults, so Save below
            ' inserts a row and the database assigns the key.
            Dim item As New E_PropOrcamentoValores()

            item.FF = varFF

            item.Atividade = varAtividade

            item.Bloco = varBloco

            item.ClEconomica1 = varClEconomica1

            item.ClEconomica2 = varClEconomica2

            item.ContaPOC = varContaPOC

            item.DescClEconomica = varDescClEconomica

            item.DescricaoPOCE = varDescricaoPOCE

            ' Numeric and date arguments are value types, so every nullable numeric and date
            ' column receives a concrete value here; a caller who needs NULL must build an
            ' instance and use the HasValue setters instead.
            item.ValCorrigidoAnoAnterior = varValCorrigidoAnoAnterior

            item.ValRegistadoAnoAnterior = varValRegistadoAnoAnterior

            item.Justificacao = varJustificacao

            item.NumElementos = varNumElementos

            item.PropostaAno = varPropostaAno

            item.Ano = varAno

            item.FK_Orcamento = varFK_Orcamento

            ' A Date argument left as Nothing in Visual Basic arrives as DateTime.MinValue and is
            ' stored as that value, not as NULL.
            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Picks the user name from the web request when one exists, and otherwise from the
            ' thread principal, so the same method serves web pages and other hosts.
            If Web.HttpContext.Current IsNot Nothing Then
                ' Passes the web user's identity name to Save as the user name for this change.
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                ' Outside a web request, the name comes from the principal attached to the current
                ' thread.
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If


        End Sub

        '''<summary>
        '''Updates a record, can be used with the Object Data Source
        '''</summary>
        Public Shared Sub Update(ByVal varPK_PropOrcamentoValores As Integer, ByVal varFF As String, ByVal varAtividade As String, ByVal varBloco As String, ByVal varClEconomica1 As String, ByVal varClEconomica2 As String, ByVal varContaPOC As String, ByVal varDescClEconomica As String, ByVal varDescricaoPOCE As String, ByVal varValCorrigidoAnoAnterior As Double, ByVal varValRegistadoAnoAnterior As Double, ByVal varJustificacao As String, ByVal varNumElementos As Integer, ByVal varPropostaAno As Double, ByVal varAno As Integer, ByVal varFK_Orcamento As Integer, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' Builds a fresh object instead of loading the row, so every column, including
            ' CreatedOn and CreatedBy, is overwritten with the arguments given.
            Dim item As New E_PropOrcamentoValores()

            ' The primary key decides which row is updated; a key that matches no row leaves the
            ' table unchanged.
            item.PK_PropOrcamentoValores = varPK_PropOrcamentoValores

            item.FF = varFF

            item.Atividade = varAtividade

            item.Bloco = varBloco

            item.ClEconomica1 = varClEconomica1

            item.ClEconomica2 = varClEconomica2

            item.ContaPOC = varContaPOC

            item.DescClEconomica = varDescClEconomica

            item.DescricaoPOCE = varDescricaoPOCE

            item.ValCorrigidoAnoAnterior = varValCorrigidoAnoAnterior

            item.ValRegistadoAnoAnterior = varValRegistadoAnoAnterior

            item.Justificacao = varJustificacao

            item.NumElementos = varNumElementos

            item.PropostaAno = varPropostaAno

            item.Ano = varAno

            item.FK_Orcamento = varFK_Orcamento

            item.CreatedOn = varCreatedOn

            item.CreatedBy = varCreatedBy

            item.ModifiedOn = varModifiedOn

            item.ModifiedBy = varModifiedBy

            item.DeletedOn = varDeletedOn

            item.DeletedBy = varDeletedBy

            ' Clearing IsNew makes Save treat the object as an existing row instead of inserting
            ' it; without this line Update would insert a duplicate record.
            item.IsNew = False
            ' Saves under the same user name rule as Insert: the web user if a request is active,
            ' otherwise the thread principal.
            If Web.HttpContext.Current IsNot Nothing Then
                item.Save(Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#Region "Typed Columns"

        ''' <summary>
        ''' Each typed accessor returns the schema column at a fixed index that matches the order of
        ''' the Add calls in GetTableSchema; inserting or reordering a column there shifts every
        ''' index after it.
        ''' </summary>
        Public Shared ReadOnly Property PK_PropOrcamentoValoresColumn() As TableSchema.TableColumn
            Get
                ' Index 0 is the primary key, the first column added.
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 is FF; each accessor below returns the next position in turn.
        ''' </summary>
        Public Shared ReadOnly Property FFColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AtividadeColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property BlocoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        Public Shared ReadOnly Property ClEconomica1Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property ClEconomica2Column() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property DescClEconomicaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property DescricaoPOCEColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property ValCorrigidoAnoAnteriorColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        Public Shared ReadOnly Property ValRegistadoAnoAnteriorColumn() As TableSchema.TableColumn
            Get
                ' Index 10 is ValRegistadoAnoAnterior, the eleventh column added in
                ' GetTableSchema.
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property JustificacaoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property NumElementosColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property PropostaAnoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property FK_OrcamentoColumn() As TableSchema.TableColumn
            Get
                ' Index 15 is FK_Orcamento, added right after Ano.
                Return Schema.Columns(15)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                ' Index 20 is DeletedOn, the second-to-last column added.
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                ' Index 21 is the last column added, so the table has 22 columns and valid indices
                ' run from 0 to 21.
                Return Schema.Columns(21)
            End Get
        End Property

#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the SQL column names as shared strings, so properties and callers can refer to
        ''' columns without literal text; each value must equal the ColumnName used in the schema.
        ''' </summary>
        Public Structure Columns

            Public x As Integer


            ''' <summary>
            ''' These are shared fields, not constants, so any code can assign to them, and a change
            ''' would affect every property that reads or writes through them.
            ''' </summary>
            Public Shared PK_PropOrcamentoValores As String = "PK_PropOrcamentoValores"

            Public Shared FF As String = "FF"

            Public Shared Atividade As String = "Atividade"

            Public Shared Bloco As String = "Bloco"

            Public Shared ClEconomica1 As String = "ClEconomica1"

            Public Shared ClEconomica2 As String = "ClEconomica2"

            Public Shared ContaPOC As String = "ContaPOC"

            Public Shared DescClEconomica As String = "DescClEconomica"

            Public Shared DescricaoPOCE As String = "DescricaoPOCE"

            Public Shared ValCorrigidoAnoAnterior As String = "ValCorrigidoAnoAnterior"

            Public Shared ValRegistadoAnoAnterior As String = "ValRegistadoAnoAnterior"

            Public Shared Justificacao As String = "Justificacao"

            Public Shared NumElementos As String = "NumElementos"

            Public Shared PropostaAno As String = "PropostaAno"

            Public Shared Ano As String = "Ano"

            ''' <summary>
            ''' Used by the FK_Orcamento property and its HasValue flag for every read and write.
            ''' </summary>
            Public Shared FK_Orcamento As String = "FK_Orcamento"

            Public Shared CreatedOn As String = "CreatedOn"

            Public Shared CreatedBy As String = "CreatedBy"

            Public Shared ModifiedOn As String = "ModifiedOn"

            Public Shared ModifiedBy As String = "ModifiedBy"

            Public Shared DeletedOn As String = "DeletedOn"

            ''' <summary>
            ''' Last entry; the names match the 22 schema columns one for one.
            ''' </summary>
            Public Shared DeletedBy As String = "DeletedBy"

        End Structure

#End Region
    End Class

End Namespace
