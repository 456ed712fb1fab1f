' Maps one row of the dbo D_PlanoAnalitico table onto a SubSonic ActiveRecord object with
' twenty-three typed properties. GetTableSchema builds the shared schema, stores it in BaseSchema
' and registers it with the SubSonicProviderContabilidade provider. Every constructor, the Schema
' property, CreateQuery and the typed column accessors go through that schema, so it exists before
' any row is read or written. Property accessors read and write through GetColumnValue and
' SetColumnValue, keyed by the names in the Columns structure. Nullable value columns pair a value
' property with a HasValue property, and the shared Insert and Update methods save under the
' current web user or thread principal name.
Imports SubSonic
Imports SubSonic.Utilities
Imports ContabilidadeDAL.DALContab
Imports System.Xml.Serialization


Namespace DALContab
    ''' <summary>
    ''' This is an ActiveRecord class which wraps the D_PlanoAnalitico table.
    ''' </summary>
    <Serializable()> _
    Public Class D_PlanoAnalitico
        Inherits ActiveRecord(Of D_PlanoAnalitico)


#Region ".ctors and Default Settings"

        ''' <summary>
        ''' Builds an empty record meant for insertion. The schema is set up first because defaults
        ''' and column access depend on it, then SetDefaults runs, then MarkNew is called so a later
        ''' Save takes the insert path.
        ''' </summary>
        Public Sub New()
            SetSQLProps()
            InitSetDefaults()
            ' Marking the object new after the defaults are applied keeps the default values part
            ' of the pending insert rather than a change to an existing row.
            MarkNew()
        End Sub

        ''' <summary>
        ''' Same as the parameterless constructor except for defaults. When useDatabaseDefaults is
        ''' True, ForceDefaults is applied. When it is False, neither ForceDefaults nor SetDefaults
        ''' runs, so the columns start without default values.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
            SetSQLProps()
            If useDatabaseDefaults Then
                ForceDefaults()
            End If
            ' Whatever the flag, the object ends up marked new, so Save will insert it.
            MarkNew()
        End Sub


        ''' <summary>
        ''' Thin wrapper so the three constructors that want defaults share one call to SetDefaults;
        ''' the Boolean constructor is the only one that skips it.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Loads an existing row by primary key, where keyID is matched against PK_PlanoAnalitico.
        ''' Unlike the constructors for new records, this one does not call MarkNew.
        ''' </summary>
        Public Sub New(ByVal keyID As Object)
            SetSQLProps()
            InitSetDefaults()
            ' The schema must already be registered before the load, which is why SetSQLProps runs
            ' at the top of this constructor.
            LoadByKey(keyID)
        End Sub

        ''' <summary>
        ''' Loads a row by an arbitrary column rather than the key. columnName should be one of the
        ''' names in the Columns structure, for example Columns.Conta with the account text as
        ''' columnValue.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
            SetSQLProps()
            InitSetDefaults()
            LoadByParam(columnName, columnValue)
        End Sub

        ''' <summary>
        ''' Called first in every constructor and again from Schema. Once the schema is set up, the
        ''' IsSchemaInitialized check inside GetTableSchema turns repeat calls into no-ops, so
        ''' calling it often costs little.
        ''' </summary>
        Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub

#End Region

#Region "Schema and Query Accessor"

        ''' <summary>
        ''' Lazily returns the shared table schema, building it on first access while BaseSchema is
        ''' still Nothing. This lets shared helpers such as CreateQuery and the typed column
        ''' properties work before any instance has been constructed.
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
        ''' Declares the twenty-three columns in a fixed order, and that order is the index used by
        ''' the typed column properties below: PK_PlanoAnalitico is 0 and DeletedBy is 22.
        ''' Inserting, removing or reordering a column here means renumbering those properties as
        ''' well.
        ''' </summary>
        Private Shared Sub GetTableSchema()
            ' The whole build is skipped once the schema is initialized, so the column definitions
            ' below are created only while that flag is still false.
            If Not IsSchemaInitialized Then
                'Schema declaration
                Dim schemaTable As TableSchema.Table = New TableSchema.Table("D_PlanoAnalitico", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The table is bound to the SubSonicProviderContabilidade data service under the
                ' dbo schema name. The same provider name appears again in the registration call
                ' at the end, so the two must be changed together.
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns

                Dim colvarPKPlanoAnalitico As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' This is the only column flagged as primary key and auto increment, and the only
                ' one that is not nullable. Insert leaves it for the database to assign, while
                ' Update sets it explicitly to identify the row.
                colvarPKPlanoAnalitico.ColumnName = "PK_PlanoAnalitico"
                colvarPKPlanoAnalitico.DataType = DbType.Int32
                colvarPKPlanoAnalitico.MaxLength = 0
                colvarPKPlanoAnalitico.AutoIncrement = True
                colvarPKPlanoAnalitico.IsNullable = False
                colvarPKPlanoAnalitico.IsPrimaryKey = True
                colvarPKPlanoAnalitico.IsForeignKey = False
                colvarPKPlanoAnalitico.IsReadOnly = False

                ' Columns are added in declaration order, and that position is what
                ' Schema.Columns(n) returns later.
                schemaTable.Columns.Add(colvarPKPlanoAnalitico)

                Dim colvarFKEscola As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' FK_Escola is nullable and, like every column in this schema, has IsForeignKey
                ' set to False, so the schema itself records no relation to another table.
                colvarFKEscola.ColumnName = "FK_Escola"
                colvarFKEscola.DataType = DbType.Int32
                colvarFKEscola.MaxLength = 0
                colvarFKEscola.AutoIncrement = False
                colvarFKEscola.IsNullable = True
                colvarFKEscola.IsPrimaryKey = False
                colvarFKEscola.IsForeignKey = False
                colvarFKEscola.IsReadOnly = False

                schemaTable.Columns.Add(colvarFKEscola)

                Dim colvarAnoLetivo As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' Integer, Boolean and DateTime columns use a MaxLength of 0; only the AnsiString
                ' columns carry a length limit.
                colvarAnoLetivo.ColumnName = "AnoLetivo"
                colvarAnoLetivo.DataType = DbType.Int32
                colvarAnoLetivo.MaxLength = 0
                colvarAnoLetivo.AutoIncrement = False
                colvarAnoLetivo.IsNullable = True
                colvarAnoLetivo.IsPrimaryKey = False
                colvarAnoLetivo.IsForeignKey = False
                colvarAnoLetivo.IsReadOnly = False

                schemaTable.Columns.Add(colvarAnoLetivo)

                Dim colvarConta As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarConta.ColumnName = "Conta"
                ' Conta is a non-Unicode AnsiString of at most 50 characters. By comparison, the
                ' level and TipoEnsino text columns allow 255 and ContaRefletida only 25.
                colvarConta.DataType = DbType.AnsiString
                colvarConta.MaxLength = 50
                colvarConta.AutoIncrement = False
                colvarConta.IsNullable = True
                colvarConta.IsPrimaryKey = False
                colvarConta.IsForeignKey = False
                colvarConta.IsReadOnly = False

                schemaTable.Columns.Add(colvarConta)

                Dim colvarPrimeiroNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' The five level columns, PrimeiroNivel through QuintoNivel, share the same
                ' definition: a nullable AnsiString of up to 255 characters.
                colvarPrimeiroNivel.ColumnName = "PrimeiroNivel"
                colvarPrimeiroNivel.DataType = DbType.AnsiString
                colvarPrimeiroNivel.MaxLength = 255
                colvarPrimeiroNivel.AutoIncrement = False
                colvarPrimeiroNivel.IsNullable = True
                colvarPrimeiroNivel.IsPrimaryKey = False
                colvarPrimeiroNivel.IsForeignKey = False
                colvarPrimeiroNivel.IsReadOnly = False

                schemaTable.Columns.Add(colvarPrimeiroNivel)

                Dim colvarSegundoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarSegundoNivel.ColumnName = "SegundoNivel"
                colvarSegundoNivel.DataType = DbType.AnsiString
                colvarSegundoNivel.MaxLength = 255
                colvarSegundoNivel.AutoIncrement = False
                colvarSegundoNivel.IsNullable = True
                colvarSegundoNivel.IsPrimaryKey = False
                colvarSegundoNivel.IsForeignKey = False
                colvarSegundoNivel.IsReadOnly = False

                schemaTable.Columns.Add(colvarSegundoNivel)

                Dim colvarTerceiroNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTerceiroNivel.ColumnName = "TerceiroNivel"
                colvarTerceiroNivel.DataType = DbType.AnsiString
                colvarTerceiroNivel.MaxLength = 255
                colvarTerceiroNivel.AutoIncrement = False
                colvarTerceiroNivel.IsNullable = True
                colvarTerceiroNivel.IsPrimaryKey = False
                colvarTerceiroNivel.IsForeignKey = False
                colvarTerceiroNivel.IsReadOnly = False

                schemaTable.Columns.Add(colvarTerceiroNivel)

                Dim colvarQuartoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarQuartoNivel.ColumnName = "QuartoNivel"
                colvarQuartoNivel.DataType = DbType.AnsiString
                colvarQuartoNivel.MaxLength = 255
                colvarQuartoNivel.AutoIncrement = False
                colvarQuartoNivel.IsNullable = True
                colvarQuartoNivel.IsPrimaryKey = False
                colvarQuartoNivel.IsForeignKey = False
                colvarQuartoNivel.IsReadOnly = False

                schemaTable.Columns.Add(colvarQuartoNivel)

                Dim colvarQuintoNivel As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarQuintoNivel.ColumnName = "QuintoNivel"
                colvarQuintoNivel.DataType = DbType.AnsiString
                colvarQuintoNivel.MaxLength = 255
                colvarQuintoNivel.AutoIncrement = False
                colvarQuintoNivel.IsNullable = True
                colvarQuintoNivel.IsPrimaryKey = False
                colvarQuintoNivel.IsForeignKey = False
                colvarQuintoNivel.IsReadOnly = False

                schemaTable.Columns.Add(colvarQuintoNivel)

                Dim colvarTipoEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTipoEnsino.ColumnName = "TipoEnsino"
                colvarTipoEnsino.DataType = DbType.AnsiString
                colvarTipoEnsino.MaxLength = 255
                colvarTipoEnsino.AutoIncrement = False
                colvarTipoEnsino.IsNullable = True
                colvarTipoEnsino.IsPrimaryKey = False
                colvarTipoEnsino.IsForeignKey = False
                colvarTipoEnsino.IsReadOnly = False

                schemaTable.Columns.Add(colvarTipoEnsino)

                Dim colvarAtiva As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarAtiva.ColumnName = "Ativa"
                ' Ativa and CustoIndireto are the only Boolean columns, and both are nullable;
                ' their property getters turn a null into False.
                colvarAtiva.DataType = DbType.Boolean
                colvarAtiva.MaxLength = 0
                colvarAtiva.AutoIncrement = False
                colvarAtiva.IsNullable = True
                colvarAtiva.IsPrimaryKey = False
                colvarAtiva.IsForeignKey = False
                colvarAtiva.IsReadOnly = False

                schemaTable.Columns.Add(colvarAtiva)

                Dim colvarGrau As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarGrau.ColumnName = "Grau"
                ' Grau, IdNivelEnsino, FkEscolaAgrupamento and TipoCusto are nullable Int32
                ' columns handled with the same null-as-0 pattern as FK_Escola.
                colvarGrau.DataType = DbType.Int32
                colvarGrau.MaxLength = 0
                colvarGrau.AutoIncrement = False
                colvarGrau.IsNullable = True
                colvarGrau.IsPrimaryKey = False
                colvarGrau.IsForeignKey = False
                colvarGrau.IsReadOnly = False

                schemaTable.Columns.Add(colvarGrau)

                Dim colvarCustoIndireto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCustoIndireto.ColumnName = "CustoIndireto"
                colvarCustoIndireto.DataType = DbType.Boolean
                colvarCustoIndireto.MaxLength = 0
                colvarCustoIndireto.AutoIncrement = False
                colvarCustoIndireto.IsNullable = True
                colvarCustoIndireto.IsPrimaryKey = False
                colvarCustoIndireto.IsForeignKey = False
                colvarCustoIndireto.IsReadOnly = False

                schemaTable.Columns.Add(colvarCustoIndireto)

                Dim colvarIdNivelEnsino As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarIdNivelEnsino.ColumnName = "IdNivelEnsino"
                colvarIdNivelEnsino.DataType = DbType.Int32
                colvarIdNivelEnsino.MaxLength = 0
                colvarIdNivelEnsino.AutoIncrement = False
                colvarIdNivelEnsino.IsNullable = True
                colvarIdNivelEnsino.IsPrimaryKey = False
                colvarIdNivelEnsino.IsForeignKey = False
                colvarIdNivelEnsino.IsReadOnly = False

                schemaTable.Columns.Add(colvarIdNivelEnsino)

                Dim colvarFkEscolaAgrupamento As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarFkEscolaAgrupamento.ColumnName = "FkEscolaAgrupamento"
                colvarFkEscolaAgrupamento.DataType = DbType.Int32
                colvarFkEscolaAgrupamento.MaxLength = 0
                colvarFkEscolaAgrupamento.AutoIncrement = False
                colvarFkEscolaAgrupamento.IsNullable = True
                colvarFkEscolaAgrupamento.IsPrimaryKey = False
                colvarFkEscolaAgrupamento.IsForeignKey = False
                colvarFkEscolaAgrupamento.IsReadOnly = False

                schemaTable.Columns.Add(colvarFkEscolaAgrupamento)

                Dim colvarTipoCusto As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarTipoCusto.ColumnName = "TipoCusto"
                colvarTipoCusto.DataType = DbType.Int32
                colvarTipoCusto.MaxLength = 0
                colvarTipoCusto.AutoIncrement = False
                colvarTipoCusto.IsNullable = True
                colvarTipoCusto.IsPrimaryKey = False
                colvarTipoCusto.IsForeignKey = False
                colvarTipoCusto.IsReadOnly = False

                schemaTable.Columns.Add(colvarTipoCusto)

                Dim colvarContaRefletida As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarContaRefletida.ColumnName = "ContaRefletida"
                colvarContaRefletida.DataType = DbType.AnsiString
                ' ContaRefletida is the shortest text column, at 25 characters.
                colvarContaRefletida.MaxLength = 25
                colvarContaRefletida.AutoIncrement = False
                colvarContaRefletida.IsNullable = True
                colvarContaRefletida.IsPrimaryKey = False
                colvarContaRefletida.IsForeignKey = False
                colvarContaRefletida.IsReadOnly = False

                schemaTable.Columns.Add(colvarContaRefletida)

                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                ' These are the audit columns. The three date columns are nullable DateTime, and
                ' the three user columns are AnsiString of up to 250 characters. All six are
                ' ordinary writable columns in this schema, and Update overwrites them like any
                ' other column.
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedOn)

                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarCreatedBy)

                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedOn)

                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarModifiedBy)

                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedOn)

                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schemaTable)
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schemaTable.Columns.Add(colvarDeletedBy)


                ' BaseSchema is assigned before registration, so from here on the Schema property
                ' stops triggering a rebuild. Registering the table under the name
                ' D_PlanoAnalitico with the provider lets provider-level queries look it up by
                ' that name.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_PlanoAnalitico", schemaTable)
            End If
        End Sub

#End Region

#Region "Query Accessor"

        ''' <summary>
        ''' Builds a query bound to the shared schema. Going through the Schema property ensures the
        ''' schema exists even if no instance has been created yet.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
            Return New Query(Schema)
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' The primary key is not nullable, so it is read directly as an Integer with no HasValue
        ''' companion.
        ''' </summary>
        <XmlAttribute("PK_PlanoAnalitico")> _
        Public Property PK_PlanoAnalitico() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_PlanoAnalitico)
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.PK_PlanoAnalitico, value)
            End Set
        End Property
        ''' <summary>
        ''' A nullable column exposed as a plain Integer. When the column is null, the getter
        ''' returns Nothing, which VB converts to 0, so a stored null and a stored 0 both read as 0.
        ''' Use FK_EscolaHasValue to tell them apart. The setter always writes a concrete value and
        ''' can never store null.
        ''' </summary>
        <XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
            Get
                ' The value is read as a Nullable(Of Integer) so that a null column can be
                ' detected before it is turned into a plain Integer.
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
        End Property

        ''' <summary>
        ''' Null flag for FK_Escola, excluded from XML serialization. Reading it returns False only
        ''' when the column is null. Writing False stores null. Writing True stores 0 only if the
        ''' column was null and leaves any existing value untouched, so a stored 7 stays 7.
        ''' </summary>
        <XmlIgnore()>
        Public Property FK_EscolaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                ' The current value is read before the branch because the True case fills in 0
                ' only when nothing is stored yet.
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FK_Escola)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same null handling as FK_Escola: a null AnoLetivo reads as 0, and AnoLetivoHasValue
        ''' tells whether a real value is stored.
        ''' </summary>
        <XmlAttribute("AnoLetivo")> _
        Public Property AnoLetivo() As Integer
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.AnoLetivo, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False clears AnoLetivo to null. Writing True on a null column stores 0. Writing
        ''' True on a column that already holds a value changes nothing.
        ''' </summary>
        <XmlIgnore()>
        Public Property AnoLetivoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.AnoLetivo)
                If Not value Then
                    SetColumnValue(Columns.AnoLetivo, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.AnoLetivo, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' String columns need no HasValue companion because a String can hold Nothing itself, so
        ''' null passes through both the getter and the setter.
        ''' </summary>
        <XmlAttribute("Conta")> _
        Public Property Conta() As String
            Get
                Return GetColumnValue(Of String)(Columns.Conta)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.Conta, value)
            End Set
        End Property
        ''' <summary>
        ''' PrimeiroNivel and the four level properties after it are plain string pass-throughs to
        ''' their columns.
        ''' </summary>
        <XmlAttribute("PrimeiroNivel")> _
        Public Property PrimeiroNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.PrimeiroNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.PrimeiroNivel, value)
            End Set
        End Property
        <XmlAttribute("SegundoNivel")> _
        Public Property SegundoNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.SegundoNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.SegundoNivel, value)
            End Set
        End Property
        <XmlAttribute("TerceiroNivel")> _
        Public Property TerceiroNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.TerceiroNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TerceiroNivel, value)
            End Set
        End Property
        <XmlAttribute("QuartoNivel")> _
        Public Property QuartoNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.QuartoNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.QuartoNivel, value)
            End Set
        End Property
        <XmlAttribute("QuintoNivel")> _
        Public Property QuintoNivel() As String
            Get
                Return GetColumnValue(Of String)(Columns.QuintoNivel)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.QuintoNivel, value)
            End Set
        End Property
        ''' <summary>
        ''' TipoEnsino is stored as text, separate from the integer IdNivelEnsino column.
        ''' </summary>
        <XmlAttribute("TipoEnsino")> _
        Public Property TipoEnsino() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoEnsino)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.TipoEnsino, value)
            End Set
        End Property
        ''' <summary>
        ''' The Boolean version of the nullable pattern. A null Ativa reads as False, exactly like a
        ''' stored False, so check AtivaHasValue when the difference matters.
        ''' </summary>
        <XmlAttribute("Ativa")> _
        Public Property Ativa() As Boolean
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativa)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.Ativa, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing True on a null Ativa stores False, not True. It only marks the column as holding
        ''' a value, so set Ativa afterwards if True is wanted.
        ''' </summary>
        <XmlIgnore()>
        Public Property AtivaHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativa) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.Ativa)
                If Not value Then
                    SetColumnValue(Columns.Ativa, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.Ativa, False)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A null Grau reads as 0, the same as a stored 0; GrauHasValue distinguishes the two.
        ''' </summary>
        <XmlAttribute("Grau")> _
        Public Property Grau() As Integer
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Grau)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.Grau, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False stores null in Grau. Writing True stores 0 only when Grau is currently
        ''' null.
        ''' </summary>
        <XmlIgnore()>
        Public Property GrauHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.Grau) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.Grau)
                If Not value Then
                    SetColumnValue(Columns.Grau, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.Grau, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A null CustoIndireto reads as False, the same as a stored False.
        ''' </summary>
        <XmlAttribute("CustoIndireto")> _
        Public Property CustoIndireto() As Boolean
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.CustoIndireto)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                SetColumnValue(Columns.CustoIndireto, value)
            End Set
        End Property

        ''' <summary>
        ''' As with AtivaHasValue, writing True on a null column stores False, and writing False
        ''' clears the column to null.
        ''' </summary>
        <XmlIgnore()>
        Public Property CustoIndiretoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Boolean))(Columns.CustoIndireto) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Boolean))(Columns.CustoIndireto)
                If Not value Then
                    SetColumnValue(Columns.CustoIndireto, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.CustoIndireto, False)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A null IdNivelEnsino reads as 0.
        ''' </summary>
        <XmlAttribute("IdNivelEnsino")> _
        Public Property IdNivelEnsino() As Integer
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdNivelEnsino)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.IdNivelEnsino, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False clears IdNivelEnsino to null. Writing True fills in 0 only if the column
        ''' is null.
        ''' </summary>
        <XmlIgnore()>
        Public Property IdNivelEnsinoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdNivelEnsino) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.IdNivelEnsino)
                If Not value Then
                    SetColumnValue(Columns.IdNivelEnsino, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.IdNivelEnsino, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A null FkEscolaAgrupamento reads as 0.
        ''' </summary>
        <XmlAttribute("FkEscolaAgrupamento")> _
        Public Property FkEscolaAgrupamento() As Integer
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEscolaAgrupamento)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.FkEscolaAgrupamento, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False stores null. Writing True stores 0 only when the column is currently
        ''' empty.
        ''' </summary>
        <XmlIgnore()>
        Public Property FkEscolaAgrupamentoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEscolaAgrupamento) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.FkEscolaAgrupamento)
                If Not value Then
                    SetColumnValue(Columns.FkEscolaAgrupamento, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.FkEscolaAgrupamento, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A null TipoCusto reads as 0, so a stored code of 0 cannot be told apart from null
        ''' without TipoCustoHasValue.
        ''' </summary>
        <XmlAttribute("TipoCusto")> _
        Public Property TipoCusto() As Integer
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoCusto)
                If Not columnValue.HasValue Then
                    Return Nothing
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Integer)
                SetColumnValue(Columns.TipoCusto, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False clears TipoCusto to null. Writing True on a null column stores 0.
        ''' </summary>
        <XmlIgnore()>
        Public Property TipoCustoHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoCusto) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Integer))(Columns.TipoCusto)
                If Not value Then
                    SetColumnValue(Columns.TipoCusto, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.TipoCusto, 0)
                End If
            End Set
        End Property
        ''' <summary>
        ''' A plain string pass-through; the schema declares a maximum length of 25 for this column.
        ''' </summary>
        <XmlAttribute("ContaRefletida")> _
        Public Property ContaRefletida() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaRefletida)
            End Get
            Set(ByVal value As String)
                SetColumnValue(Columns.ContaRefletida, value)
            End Set
        End Property
        ''' <summary>
        ''' Unlike the numeric columns, a null CreatedOn reads as 1 January 1900 rather than Date's
        ''' own default, which makes a missing date recognizable. CreatedOnHasValue still gives the
        ''' exact answer.
        ''' </summary>
        <XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As Date
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
                If Not columnValue.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing True on a null column stores 1 January 1900, the same value the getter reports
        ''' for null. The value read back does not change, but the column stops being null.
        ''' </summary>
        <XmlIgnore()>
        Public Property CreatedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.CreatedOn)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.CreatedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        ''' <summary>
        ''' The user name stored here is whatever the caller sets, or the value Insert and Update
        ''' pass in.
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
        ''' A null ModifiedOn reads as 1 January 1900, like CreatedOn.
        ''' </summary>
        <XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As Date
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
                If Not columnValue.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False clears ModifiedOn to null. Writing True on a null column stores 1 January
        ''' 1900.
        ''' </summary>
        <XmlIgnore()>
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.ModifiedOn)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.ModifiedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        ''' <summary>
        ''' A plain string pass-through for the modifying user.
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
        ''' <summary>
        ''' A null DeletedOn reads as 1 January 1900, so a caller testing whether a row is deleted
        ''' should use DeletedOnHasValue rather than compare against a default Date.
        ''' </summary>
        <XmlAttribute("DeletedOn")> _
        Public Property DeletedOn() As Date
            Get
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
                If Not columnValue.HasValue Then
                    Return New Date(1900, 1, 1)
                Else
                    Return columnValue.Value
                End If
            End Get
            Set(ByVal value As Date)
                SetColumnValue(Columns.DeletedOn, value)
            End Set
        End Property

        ''' <summary>
        ''' Writing False clears DeletedOn to null. Writing True on a null column stores 1 January
        ''' 1900.
        ''' </summary>
        <XmlIgnore()>
        Public Property DeletedOnHasValue() As Boolean
            Get
                If GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn) Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim columnValue = GetColumnValue(Of System.Nullable(Of Date))(Columns.DeletedOn)
                If Not value Then
                    SetColumnValue(Columns.DeletedOn, Nothing)
                ElseIf value And Not columnValue.HasValue Then
                    SetColumnValue(Columns.DeletedOn, New Date(1900, 1, 1))
                End If
            End Set
        End Property
        ''' <summary>
        ''' A plain string pass-through for the deleting user.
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

#Region "Inserts, Updates and Deletes"

        ''' <summary>
        ''' Inserts a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer, ByVal varAnoLetivo As Integer, ByVal varConta As String, ByVal varPrimeiroNivel As String, ByVal varSegundoNivel As String, ByVal varTerceiroNivel As String, ByVal varQuartoNivel As String, ByVal varQuintoNivel As String, ByVal varTipoEnsino As String, ByVal varAtiva As Boolean, ByVal varGrau As Integer, ByVal varCustoIndireto As Boolean, ByVal varIdNivelEnsino As Integer, ByVal varFkEscolaAgrupamento As Integer, ByVal varTipoCusto As Integer, ByVal varContaRefletida As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' Uses the parameterless constructor, so defaults are applied and the object is marked
            ' new. Every non-key column is then overwritten from the arguments, leaving
            ' PK_PlanoAnalitico to the database.
            Dim item As New D_PlanoAnalitico()

            ' Because the parameters are non-nullable value types, none of the Integer, Boolean or
            ' Date columns can be inserted as null through this method. For example, varGrau = 0
            ' stores 0, not null, and varDeletedOn always stores some Date.
            item.FK_Escola = varFK_Escola
            item.AnoLetivo = varAnoLetivo
            item.Conta = varConta
            item.PrimeiroNivel = varPrimeiroNivel
            item.SegundoNivel = varSegundoNivel
            item.TerceiroNivel = varTerceiroNivel
            item.QuartoNivel = varQuartoNivel
            item.QuintoNivel = varQuintoNivel
            item.TipoEnsino = varTipoEnsino
            item.Ativa = varAtiva
            item.Grau = varGrau
            item.CustoIndireto = varCustoIndireto
            item.IdNivelEnsino = varIdNivelEnsino
            item.FkEscolaAgrupamento = varFkEscolaAgrupamento
            item.TipoCusto = varTipoCusto
            item.ContaRefletida = varContaRefletida
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy

            ' Save is given a user name. Under ASP.NET it is the current request's user; otherwise
            ' it is the current thread principal, so the method also works outside a web context.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If

        End Sub

        ''' <summary>
        ''' Updates a record, can be used with the Object Data Source
        ''' </summary>
        Public Shared Sub Update(ByVal varPK_PlanoAnalitico As Integer, ByVal varFK_Escola As Integer, ByVal varAnoLetivo As Integer, ByVal varConta As String, ByVal varPrimeiroNivel As String, ByVal varSegundoNivel As String, ByVal varTerceiroNivel As String, ByVal varQuartoNivel As String, ByVal varQuintoNivel As String, ByVal varTipoEnsino As String, ByVal varAtiva As Boolean, ByVal varGrau As Integer, ByVal varCustoIndireto As Boolean, ByVal varIdNivelEnsino As Integer, ByVal varFkEscolaAgrupamento As Integer, ByVal varTipoCusto As Integer, ByVal varContaRefletida As String, ByVal varCreatedOn As Date, ByVal varCreatedBy As String, ByVal varModifiedOn As Date, ByVal varModifiedBy As String, ByVal varDeletedOn As Date, ByVal varDeletedBy As String)
            ' Update does not load the row first. A new object is filled from the arguments, so
            ' every column of the row, including the audit columns, is replaced by the values
            ' passed in, and any column not meant to change must be passed its current value.
            Dim item As New D_PlanoAnalitico()

            ' The key must be set explicitly because this object never read it from the database,
            ' and it identifies which row Save will change.
            item.PK_PlanoAnalitico = varPK_PlanoAnalitico
            item.FK_Escola = varFK_Escola
            item.AnoLetivo = varAnoLetivo
            item.Conta = varConta
            item.PrimeiroNivel = varPrimeiroNivel
            item.SegundoNivel = varSegundoNivel
            item.TerceiroNivel = varTerceiroNivel
            item.QuartoNivel = varQuartoNivel
            item.QuintoNivel = varQuintoNivel
            item.TipoEnsino = varTipoEnsino
            item.Ativa = varAtiva
            item.Grau = varGrau
            item.CustoIndireto = varCustoIndireto
            item.IdNivelEnsino = varIdNivelEnsino
            item.FkEscolaAgrupamento = varFkEscolaAgrupamento
            item.TipoCusto = varTipoCusto
            item.ContaRefletida = varContaRefletida
            item.CreatedOn = varCreatedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedOn = varModifiedOn
            item.ModifiedBy = varModifiedBy
            item.DeletedOn = varDeletedOn
            item.DeletedBy = varDeletedBy
            ' Clearing IsNew after the fields are set makes Save update the existing row rather
            ' than insert a new one.
            item.IsNew = False

            ' The user name comes from the same source as in Insert: the web request's user if
            ' there is one, otherwise the thread principal.
            If Not System.Web.HttpContext.Current Is Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

#End Region

#Region "Typed Columns"

        ''' <summary>
        ''' The typed column accessors return columns by position in Schema.Columns, and those
        ''' positions follow the Add order in GetTableSchema. Index 0 is PK_PlanoAnalitico.
        ''' </summary>
        Public Shared ReadOnly Property PK_PlanoAnaliticoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(0)
            End Get
        End Property

        ''' <summary>
        ''' Index 1 is the second column added, FK_Escola.
        ''' </summary>
        Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(1)
            End Get
        End Property

        Public Shared ReadOnly Property AnoLetivoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(2)
            End Get
        End Property

        Public Shared ReadOnly Property ContaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(3)
            End Get
        End Property

        ''' <summary>
        ''' Indexes 4 through 8 are the five level columns, in the order they are added.
        ''' </summary>
        Public Shared ReadOnly Property PrimeiroNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(4)
            End Get
        End Property

        Public Shared ReadOnly Property SegundoNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(5)
            End Get
        End Property

        Public Shared ReadOnly Property TerceiroNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(6)
            End Get
        End Property

        Public Shared ReadOnly Property QuartoNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(7)
            End Get
        End Property

        Public Shared ReadOnly Property QuintoNivelColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(8)
            End Get
        End Property

        Public Shared ReadOnly Property TipoEnsinoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(9)
            End Get
        End Property

        ''' <summary>
        ''' Index 10 is the eleventh column added, Ativa.
        ''' </summary>
        Public Shared ReadOnly Property AtivaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(10)
            End Get
        End Property

        Public Shared ReadOnly Property GrauColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(11)
            End Get
        End Property

        Public Shared ReadOnly Property CustoIndiretoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(12)
            End Get
        End Property

        Public Shared ReadOnly Property IdNivelEnsinoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(13)
            End Get
        End Property

        Public Shared ReadOnly Property FkEscolaAgrupamentoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(14)
            End Get
        End Property

        Public Shared ReadOnly Property TipoCustoColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(15)
            End Get
        End Property

        ''' <summary>
        ''' Index 16 is ContaRefletida, the last non-audit column.
        ''' </summary>
        Public Shared ReadOnly Property ContaRefletidaColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(16)
            End Get
        End Property

        ''' <summary>
        ''' Indexes 17 to 22 are the audit columns, in the order CreatedOn, CreatedBy, ModifiedOn,
        ''' ModifiedBy, DeletedOn, DeletedBy.
        ''' </summary>
        Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(17)
            End Get
        End Property

        Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(18)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(19)
            End Get
        End Property

        Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(20)
            End Get
        End Property

        Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(21)
            End Get
        End Property

        ''' <summary>
        ''' Index 22 is DeletedBy, the last of the twenty-three columns added.
        ''' </summary>
        Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
            Get
                Return Schema.Columns(22)
            End Get
        End Property


#End Region

#Region "Columns Struct"
        ''' <summary>
        ''' Holds the column names used by every property accessor, also usable with the column-name
        ''' constructor or in query filters. Each string must match the ColumnName set in
        ''' GetTableSchema exactly, or GetColumnValue and SetColumnValue will address a column the
        ''' schema does not contain.
        ''' </summary>
        Public Structure Columns
            Public x As Integer
            Public Shared PK_PlanoAnalitico As String = "PK_PlanoAnalitico"
            Public Shared FK_Escola As String = "FK_Escola"
            Public Shared AnoLetivo As String = "AnoLetivo"
            Public Shared Conta As String = "Conta"
            Public Shared PrimeiroNivel As String = "PrimeiroNivel"
            Public Shared SegundoNivel As String = "SegundoNivel"
            Public Shared TerceiroNivel As String = "TerceiroNivel"
            Public Shared QuartoNivel As String = "QuartoNivel"
            Public Shared QuintoNivel As String = "QuintoNivel"
            Public Shared TipoEnsino As String = "TipoEnsino"
            Public Shared Ativa As String = "Ativa"
            Public Shared Grau As String = "Grau"
            Public Shared CustoIndireto As String = "CustoIndireto"
            Public Shared IdNivelEnsino As String = "IdNivelEnsino"
            Public Shared FkEscolaAgrupamento As String = "FkEscolaAgrupamento"
            Public Shared TipoCusto As String = "TipoCusto"
            Public Shared ContaRefletida As String = "ContaRefletida"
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
