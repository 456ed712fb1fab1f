' Maps the dbo D_ContasPOC table onto a SubSonic ActiveRecord type, so a row can be created,
' loaded, edited and saved through typed properties. Every constructor first calls SetSQLProps,
' which builds the shared column schema once and registers it with the
' SubSonicProviderContabilidade provider before any default, load or query step runs against it.
' Each typed property reads and writes its value through GetColumnValue and SetColumnValue, keyed
' by the name strings in the nested Columns structure. The xxxColumn accessors instead pick schema
' columns by position, so the order of the Add calls in GetTableSchema must stay in step with
' them. The shared Insert and Update methods build a record from a full argument list and save it
' under the current web or thread user name.
Imports System
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator

Namespace DALContab
	''' <summary>
	''' Active record class for the D_ContasPOC table.
	''' </summary>
	<Serializable()> _
	Public Class D_ContasPOC
		Inherits ActiveRecord(Of D_ContasPOC)
		
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' Constructor for a brand-new row. It builds the schema, applies the record defaults
		''' through InitSetDefaults, then calls MarkNew so the instance is flagged as new and a
		''' later Save takes the insert path rather than the update path.
		''' </summary>
		Public Sub New()
			' SetSQLProps has to run before the default and load steps in every constructor,
			' because those steps work against the shared BaseSchema that it builds.
			SetSQLProps()
            InitSetDefaults()
            MarkNew()
            End Sub
		
        ''' <summary>
        ''' Variant for new rows that never calls SetDefaults. When useDatabaseDefaults is True it
        ''' calls ForceDefaults instead; when it is False, no default step runs at all and the
        ''' columns keep whatever starting values the base class gives them before MarkNew.
        ''' </summary>
        Public Sub New(ByVal useDatabaseDefaults As Boolean)
		    SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
        ''' <summary>
        ''' Thin wrapper so that the default constructor and both loading constructors reach the
        ''' base class SetDefaults through one shared entry point.
        ''' </summary>
        Private Sub InitSetDefaults()
            SetDefaults()
        End Sub

		''' <summary>
		''' Loads an existing row by its primary key, PK_ContaPOC. Defaults are applied before
		''' LoadByKey, so any column the load fills replaces the default that was set a moment
		''' earlier.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
            InitSetDefaults()
            LoadByKey(keyID)
        End Sub
		
        ''' <summary>
        ''' Loads from a row whose named column equals the given value, for example passing
        ''' Columns.CodigoConta and a code string. Taking the name from the Columns structure keeps
        ''' it identical to the ColumnName registered in GetTableSchema.
        ''' </summary>
        Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		    SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared so that the shared Schema property can call it without an instance. It only
		''' delegates to GetTableSchema, whose IsSchemaInitialized guard makes calls after the first
		''' one do nothing.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            GetTableSchema()
        End Sub
		
		#End Region
		
		#Region "Schema and Query Accessor"
		
		''' <summary>
		''' Lazily exposes the shared table schema. Reading it from a static context, such as
		''' CreateQuery or one of the xxxColumn accessors, builds the schema on first use even when
		''' no instance has been constructed yet.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
		
		    Get
			    ' BaseSchema stays Nothing until GetTableSchema assigns it at the very end of its
			    ' build, so this check is what triggers the first build.
			    If BaseSchema Is Nothing Then
				    SetSQLProps()
                End If
                Return BaseSchema
		    End Get
		
        End Property
		
        ''' <summary>
        ''' Builds the definitions of all 22 columns, stores the finished table as BaseSchema and
        ''' registers it with the provider under the table name. The IsSchemaInitialized check at
        ''' the top skips the whole body once the schema exists, so the repeated calls from every
        ''' constructor are cheap after the first.
        ''' </summary>
        Private Shared Sub GetTableSchema()
		    If Not IsSchemaInitialized Then
			    'Schema declaration
			    Dim schemaTable As New TableSchema.Table("D_ContasPOC", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' Columns are appended in a fixed order, and that position fixes the index each
                ' xxxColumn accessor reads. For example, FK_Escola is added second, so
                ' FK_EscolaColumn returns Columns(1).
                schemaTable.Columns = New TableSchema.TableColumnCollection()
                schemaTable.SchemaName = "dbo"
                'columns
                Dim colvarPK_ContaPOC As New TableSchema.TableColumn(schemaTable)
                colvarPK_ContaPOC.ColumnName = "PK_ContaPOC"
                colvarPK_ContaPOC.DataType = DbType.Int32
                colvarPK_ContaPOC.MaxLength = 0
                ' The key value is generated by the database, which is why Insert takes no
                ' PK_ContaPOC argument while Update requires one to name the row it writes.
                colvarPK_ContaPOC.AutoIncrement = True
                colvarPK_ContaPOC.IsNullable = False
                ' This is the only column flagged as primary key and the only one declared
                ' non-nullable; LoadByKey in the keyID constructor looks rows up by it.
                colvarPK_ContaPOC.IsPrimaryKey = True
                colvarPK_ContaPOC.IsForeignKey = False
                colvarPK_ContaPOC.IsReadOnly = False
                schemaTable.Columns.Add(colvarPK_ContaPOC)
                
                Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                ' FK_Escola is declared as a plain nullable Int32 with the foreign-key flag off,
                ' so this schema records no relation from it to any other table.
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False
                schemaTable.Columns.Add(colvarFK_Escola)
                
                Dim colvarCodigoConta As New TableSchema.TableColumn(schemaTable)
                colvarCodigoConta.ColumnName = "CodigoConta"
                ' DbType.AnsiString describes a non-Unicode string parameter; every text column in
                ' this table uses it.
                colvarCodigoConta.DataType = DbType.AnsiString
                ' Recorded text lengths: CodigoConta 255; Descricao 500; Classificacao,
                ' ClassificacaoAA, CreatedBy, ModifiedBy and ContaIGEFEOficial 100; PCC, PCL,
                ' TipoContaReceitaDespesa, BLC_DR1 and BLC_DR2 50.
                colvarCodigoConta.MaxLength = 255
                colvarCodigoConta.AutoIncrement = False
                colvarCodigoConta.IsNullable = True
                colvarCodigoConta.IsPrimaryKey = False
                colvarCodigoConta.IsForeignKey = False
                colvarCodigoConta.IsReadOnly = False
                schemaTable.Columns.Add(colvarCodigoConta)
                
                Dim colvarDescricao As New TableSchema.TableColumn(schemaTable)
                colvarDescricao.ColumnName = "Descricao"
                colvarDescricao.DataType = DbType.AnsiString
                colvarDescricao.MaxLength = 500
                colvarDescricao.AutoIncrement = False
                colvarDescricao.IsNullable = True
                colvarDescricao.IsPrimaryKey = False
                colvarDescricao.IsForeignKey = False
                colvarDescricao.IsReadOnly = False
                schemaTable.Columns.Add(colvarDescricao)
                
                Dim colvarAtiva As New TableSchema.TableColumn(schemaTable)
                colvarAtiva.ColumnName = "Ativa"
                ' The Boolean columns, starting with Ativa, are nullable in the schema, which is
                ' why each of their properties is paired with an xxxHasValue flag that tells a
                ' null apart from a stored False.
                colvarAtiva.DataType = DbType.Boolean
                colvarAtiva.MaxLength = 0
                colvarAtiva.AutoIncrement = False
                colvarAtiva.IsNullable = True
                colvarAtiva.IsPrimaryKey = False
                colvarAtiva.IsForeignKey = False
                colvarAtiva.IsReadOnly = False
                schemaTable.Columns.Add(colvarAtiva)
                
                ' Deleted is declared here as an ordinary nullable Boolean column, with no flag
                ' that sets it apart from the other Boolean columns.
                Dim colvarDeleted As New TableSchema.TableColumn(schemaTable)
                colvarDeleted.ColumnName = "Deleted"
                colvarDeleted.DataType = DbType.Boolean
                colvarDeleted.MaxLength = 0
                colvarDeleted.AutoIncrement = False
                colvarDeleted.IsNullable = True
                colvarDeleted.IsPrimaryKey = False
                colvarDeleted.IsForeignKey = False
                colvarDeleted.IsReadOnly = False
                schemaTable.Columns.Add(colvarDeleted)
                
                Dim colvarClassificacao As New TableSchema.TableColumn(schemaTable)
                colvarClassificacao.ColumnName = "Classificacao"
                colvarClassificacao.DataType = DbType.AnsiString
                colvarClassificacao.MaxLength = 100
                colvarClassificacao.AutoIncrement = False
                colvarClassificacao.IsNullable = True
                colvarClassificacao.IsPrimaryKey = False
                colvarClassificacao.IsForeignKey = False
                colvarClassificacao.IsReadOnly = False
                schemaTable.Columns.Add(colvarClassificacao)
                
                Dim colvarClassificacaoAA As New TableSchema.TableColumn(schemaTable)
                colvarClassificacaoAA.ColumnName = "ClassificacaoAA"
                colvarClassificacaoAA.DataType = DbType.AnsiString
                colvarClassificacaoAA.MaxLength = 100
                colvarClassificacaoAA.AutoIncrement = False
                colvarClassificacaoAA.IsNullable = True
                colvarClassificacaoAA.IsPrimaryKey = False
                colvarClassificacaoAA.IsForeignKey = False
                colvarClassificacaoAA.IsReadOnly = False
                schemaTable.Columns.Add(colvarClassificacaoAA)
                
                Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
                colvarCreatedOn.ColumnName = "CreatedOn"
                ' CreatedOn and ModifiedOn are nullable DateTime columns; through the typed
                ' properties a null reads back as the fixed sentinel DateTime that their getters
                ' construct.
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
                
                ' AnoCivil is a nullable Int32 with no range recorded in the schema; through its
                ' property a null reads back as 0.
                Dim colvarAnoCivil As New TableSchema.TableColumn(schemaTable)
                colvarAnoCivil.ColumnName = "AnoCivil"
                colvarAnoCivil.DataType = DbType.Int32
                colvarAnoCivil.MaxLength = 0
                colvarAnoCivil.AutoIncrement = False
                colvarAnoCivil.IsNullable = True
                colvarAnoCivil.IsPrimaryKey = False
                colvarAnoCivil.IsForeignKey = False
                colvarAnoCivil.IsReadOnly = False
                schemaTable.Columns.Add(colvarAnoCivil)
                
                Dim colvarPCC As New TableSchema.TableColumn(schemaTable)
                colvarPCC.ColumnName = "PCC"
                colvarPCC.DataType = DbType.AnsiString
                colvarPCC.MaxLength = 50
                colvarPCC.AutoIncrement = False
                colvarPCC.IsNullable = True
                colvarPCC.IsPrimaryKey = False
                colvarPCC.IsForeignKey = False
                colvarPCC.IsReadOnly = False
                schemaTable.Columns.Add(colvarPCC)
                
                Dim colvarPCL As New TableSchema.TableColumn(schemaTable)
                colvarPCL.ColumnName = "PCL"
                colvarPCL.DataType = DbType.AnsiString
                colvarPCL.MaxLength = 50
                colvarPCL.AutoIncrement = False
                colvarPCL.IsNullable = True
                colvarPCL.IsPrimaryKey = False
                colvarPCL.IsForeignKey = False
                colvarPCL.IsReadOnly = False
                schemaTable.Columns.Add(colvarPCL)
                
                Dim colvarAlteracaoEscola As New TableSchema.TableColumn(schemaTable)
                colvarAlteracaoEscola.ColumnName = "AlteracaoEscola"
                colvarAlteracaoEscola.DataType = DbType.Boolean
                colvarAlteracaoEscola.MaxLength = 0
                colvarAlteracaoEscola.AutoIncrement = False
                colvarAlteracaoEscola.IsNullable = True
                colvarAlteracaoEscola.IsPrimaryKey = False
                colvarAlteracaoEscola.IsForeignKey = False
                colvarAlteracaoEscola.IsReadOnly = False
                schemaTable.Columns.Add(colvarAlteracaoEscola)
                
                Dim colvarContaIGEFEOficial As New TableSchema.TableColumn(schemaTable)
                colvarContaIGEFEOficial.ColumnName = "ContaIGEFEOficial"
                colvarContaIGEFEOficial.DataType = DbType.AnsiString
                colvarContaIGEFEOficial.MaxLength = 100
                colvarContaIGEFEOficial.AutoIncrement = False
                colvarContaIGEFEOficial.IsNullable = True
                colvarContaIGEFEOficial.IsPrimaryKey = False
                colvarContaIGEFEOficial.IsForeignKey = False
                colvarContaIGEFEOficial.IsReadOnly = False
                schemaTable.Columns.Add(colvarContaIGEFEOficial)
                
                Dim colvarVidaUtilInventario As New TableSchema.TableColumn(schemaTable)
                colvarVidaUtilInventario.ColumnName = "VidaUtilInventario"
                ' VidaUtilInventario is the only Double column in the table; a null reads back as
                ' 0 through its property.
                colvarVidaUtilInventario.DataType = DbType.Double
                colvarVidaUtilInventario.MaxLength = 0
                colvarVidaUtilInventario.AutoIncrement = False
                colvarVidaUtilInventario.IsNullable = True
                colvarVidaUtilInventario.IsPrimaryKey = False
                colvarVidaUtilInventario.IsForeignKey = False
                colvarVidaUtilInventario.IsReadOnly = False
                schemaTable.Columns.Add(colvarVidaUtilInventario)
                
                Dim colvarTipoContaReceitaDespesa As New TableSchema.TableColumn(schemaTable)
                colvarTipoContaReceitaDespesa.ColumnName = "TipoContaReceitaDespesa"
                colvarTipoContaReceitaDespesa.DataType = DbType.AnsiString
                colvarTipoContaReceitaDespesa.MaxLength = 50
                colvarTipoContaReceitaDespesa.AutoIncrement = False
                colvarTipoContaReceitaDespesa.IsNullable = True
                colvarTipoContaReceitaDespesa.IsPrimaryKey = False
                colvarTipoContaReceitaDespesa.IsForeignKey = False
                colvarTipoContaReceitaDespesa.IsReadOnly = False
                schemaTable.Columns.Add(colvarTipoContaReceitaDespesa)
                
                Dim colvarBLC_DR1 As New TableSchema.TableColumn(schemaTable)
                colvarBLC_DR1.ColumnName = "BLC_DR1"
                colvarBLC_DR1.DataType = DbType.AnsiString
                colvarBLC_DR1.MaxLength = 50
                colvarBLC_DR1.AutoIncrement = False
                colvarBLC_DR1.IsNullable = True
                colvarBLC_DR1.IsPrimaryKey = False
                colvarBLC_DR1.IsForeignKey = False
                colvarBLC_DR1.IsReadOnly = False
                schemaTable.Columns.Add(colvarBLC_DR1)
                
                Dim colvarBLC_DR2 As New TableSchema.TableColumn(schemaTable)
                colvarBLC_DR2.ColumnName = "BLC_DR2"
                colvarBLC_DR2.DataType = DbType.AnsiString
                colvarBLC_DR2.MaxLength = 50
                colvarBLC_DR2.AutoIncrement = False
                colvarBLC_DR2.IsNullable = True
                colvarBLC_DR2.IsPrimaryKey = False
                colvarBLC_DR2.IsForeignKey = False
                colvarBLC_DR2.IsReadOnly = False
                schemaTable.Columns.Add(colvarBLC_DR2)
                
                ' SinalNegativo is added last and so sits at index 21. A new column appended after
                ' it keeps every existing accessor index valid, while one inserted earlier shifts
                ' all the indexes that follow.
                Dim colvarSinalNegativo As New TableSchema.TableColumn(schemaTable)
                colvarSinalNegativo.ColumnName = "SinalNegativo"
                colvarSinalNegativo.DataType = DbType.Boolean
                colvarSinalNegativo.MaxLength = 0
                colvarSinalNegativo.AutoIncrement = False
                colvarSinalNegativo.IsNullable = True
                colvarSinalNegativo.IsPrimaryKey = False
                colvarSinalNegativo.IsForeignKey = False
                colvarSinalNegativo.IsReadOnly = False
                schemaTable.Columns.Add(colvarSinalNegativo)
                
                ' Assigned only after all 22 columns have been added, so the schema handed to the
                ' Schema property is the complete table.
                BaseSchema = schemaTable
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("D_ContasPOC",schemaTable)
            End If
        End Sub
        
        ''' <summary>
        ''' Returns a SubSonic Query over this table. Going through the Schema property ensures the
        ''' schema is built even when this is called before any instance exists.
        ''' </summary>
        Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		
		#End Region
		
		#Region "Props"
		
		''' <summary>
		''' Read as a plain Integer rather than a nullable one, matching the schema, which forbids
		''' null for the key; unlike the other value columns it has no HasValue partner.
		''' </summary>
		<XmlAttribute("PK_ContaPOC")> _
         Public Property PK_ContaPOC() As Integer
            Get
                Return GetColumnValue(Of Integer)(Columns.PK_ContaPOC)
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.PK_ContaPOC, value)
            End Set
         End Property

		<XmlAttribute("FK_Escola")> _
         Public Property FK_Escola() As Integer
            Get
                ' A null FK_Escola is returned as 0, so from this property alone a stored 0 and a
                ' null look the same; FK_EscolaHasValue is the way to tell them apart.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
            End Set
         End Property

        ''' <summary>
        ''' The getter is True whenever FK_Escola is not null. In the setter, with FK_Escola holding
        ''' 7, setting True leaves 7 in place and setting False makes the column null; with the
        ''' column null, setting True stores 0.
        ''' </summary>
        <XmlIgnore()> Public Property FK_EscolaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Int32))(Columns.FK_Escola) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                ' The current state is read first so that setting True on a column that already
                ' holds a value changes nothing.
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Int32))(Columns.FK_Escola) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    ' Only reached when the column is null. It stores 0, the same value the
                    ' FK_Escola getter already returned for null, so the typed value looks
                    ' unchanged and only the null state is cleared.
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
            End Set
        End Property

		''' <summary>
		''' The string properties apply no default substitution, unlike the value-type ones, and
		''' they have no HasValue partner; the value is handed straight through GetColumnValue and
		''' SetColumnValue.
		''' </summary>
		<XmlAttribute("CodigoConta")> _
         Public Property CodigoConta() As String
            Get
                Return GetColumnValue(Of String)(Columns.CodigoConta)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CodigoConta, value)
            End Set
         End Property

		<XmlAttribute("Descricao")> _
         Public Property Descricao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Descricao)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Descricao, value)
            End Set
         End Property

		<XmlAttribute("Ativa")> _
         Public Property Ativa() As Boolean
            Get
                ' A null Ativa is returned as False, so an unset flag reads the same as a stored
                ' False until AtivaHasValue is consulted.
                Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa)
                If Not result.HasValue Then
                    Return False
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.Ativa, value)
            End Set
         End Property

        ''' <summary>
        ''' Setting True on a null Ativa stores an actual False, which after a Save turns the
        ''' database null into a concrete False.
        ''' </summary>
        <XmlIgnore()> Public Property AtivaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Ativa) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.Ativa, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.Ativa, False)
                End If
            End Set
        End Property

		<XmlAttribute("Deleted")> _
         Public Property Deleted() As Boolean
            Get
                ' A null Deleted reads as False, so any code branching on this property treats
                ' null rows exactly like rows stored as False.
                Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.Deleted)
                If Not result.HasValue Then
                    Return False
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.Deleted, value)
            End Set
         End Property

        <XmlIgnore()> Public Property DeletedHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Deleted) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Boolean))(Columns.Deleted) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.Deleted, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.Deleted, False)
                End If
            End Set
        End Property

		<XmlAttribute("Classificacao")> _
         Public Property Classificacao() As String
            Get
                Return GetColumnValue(Of String)(Columns.Classificacao)
            End Get
            Set(value As String)
                SetColumnValue(Columns.Classificacao, value)
            End Set
         End Property

		<XmlAttribute("ClassificacaoAA")> _
         Public Property ClassificacaoAA() As String
            Get
                Return GetColumnValue(Of String)(Columns.ClassificacaoAA)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ClassificacaoAA, value)
            End Set
         End Property

		<XmlAttribute("CreatedOn")> _
         Public Property CreatedOn() As DateTime
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not result.HasValue Then
                    ' A new sentinel DateTime is built on each read of a null CreatedOn. To detect
                    ' a missing date, check CreatedOnHasValue rather than comparing against the
                    ' sentinel, since a stored value equal to it reads the same.
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.CreatedOn, value)
            End Set
         End Property

        <XmlIgnore()> Public Property CreatedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    ' Turning CreatedOnHasValue on for a null column stores the sentinel as a real
                    ' value, so after a Save the database holds that date instead of null.
                    SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

		<XmlAttribute("CreatedBy")> _
         Public Property CreatedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.CreatedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.CreatedBy, value)
            End Set
         End Property

		<XmlAttribute("ModifiedOn")> _
         Public Property ModifiedOn() As DateTime
            Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                ' Same null handling as CreatedOn: the getter substitutes the same fixed sentinel
                ' DateTime for a null ModifiedOn.
                If Not result.HasValue Then
                    Return New DateTime(1900, 1, 1)
                Else
                    Return result.Value
                End If
            End Get
            Set(value As DateTime)
                SetColumnValue(Columns.ModifiedOn, value)
            End Set
         End Property

        <XmlIgnore()> Public Property ModifiedOnHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                End If
            End Set
        End Property

		<XmlAttribute("ModifiedBy")> _
         Public Property ModifiedBy() As String
            Get
                Return GetColumnValue(Of String)(Columns.ModifiedBy)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ModifiedBy, value)
            End Set
         End Property

		<XmlAttribute("AnoCivil")> _
         Public Property AnoCivil() As Integer
            Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.AnoCivil)
                ' A null AnoCivil is returned as 0; AnoCivilHasValue distinguishes that case from
                ' a stored 0.
                If Not result.HasValue Then
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Integer)
                SetColumnValue(Columns.AnoCivil, value)
            End Set
         End Property

        <XmlIgnore()> Public Property AnoCivilHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Int32))(Columns.AnoCivil) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Int32))(Columns.AnoCivil) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.AnoCivil, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.AnoCivil, 0)
                End If
            End Set
        End Property

		<XmlAttribute("PCC")> _
         Public Property PCC() As String
            Get
                Return GetColumnValue(Of String)(Columns.PCC)
            End Get
            Set(value As String)
                SetColumnValue(Columns.PCC, value)
            End Set
         End Property

		<XmlAttribute("PCL")> _
         Public Property PCL() As String
            Get
                Return GetColumnValue(Of String)(Columns.PCL)
            End Get
            Set(value As String)
                SetColumnValue(Columns.PCL, value)
            End Set
         End Property

		<XmlAttribute("AlteracaoEscola")> _
         Public Property AlteracaoEscola() As Boolean
            Get
                ' A null AlteracaoEscola is returned as False, so it reads the same as a stored
                ' False.
                Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoEscola)
                If Not result.HasValue Then
                    Return False
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.AlteracaoEscola, value)
            End Set
         End Property

        <XmlIgnore()> Public Property AlteracaoEscolaHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoEscola) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Boolean))(Columns.AlteracaoEscola) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.AlteracaoEscola, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.AlteracaoEscola, False)
                End If
            End Set
        End Property

		<XmlAttribute("ContaIGEFEOficial")> _
         Public Property ContaIGEFEOficial() As String
            Get
                Return GetColumnValue(Of String)(Columns.ContaIGEFEOficial)
            End Get
            Set(value As String)
                SetColumnValue(Columns.ContaIGEFEOficial, value)
            End Set
         End Property

		<XmlAttribute("VidaUtilInventario")> _
         Public Property VidaUtilInventario() As Double
            Get
                Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtilInventario)
                If Not result.HasValue Then
                    ' A null VidaUtilInventario reads as 0, which is indistinguishable here from a
                    ' stored zero without VidaUtilInventarioHasValue.
                    Return 0
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Double)
                SetColumnValue(Columns.VidaUtilInventario, value)
            End Set
         End Property

        ''' <summary>
        ''' Follows the same pattern as the other HasValue flags: False makes the column null, and
        ''' True stores zero only when the column is currently null.
        ''' </summary>
        <XmlIgnore()> Public Property VidaUtilInventarioHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtilInventario) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtilInventario) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.VidaUtilInventario, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.VidaUtilInventario, 0)
                End If
            End Set
        End Property

		<XmlAttribute("TipoContaReceitaDespesa")> _
         Public Property TipoContaReceitaDespesa() As String
            Get
                Return GetColumnValue(Of String)(Columns.TipoContaReceitaDespesa)
            End Get
            Set(value As String)
                SetColumnValue(Columns.TipoContaReceitaDespesa, value)
            End Set
         End Property

		<XmlAttribute("BLC_DR1")> _
         Public Property BLC_DR1() As String
            Get
                Return GetColumnValue(Of String)(Columns.BLC_DR1)
            End Get
            Set(value As String)
                SetColumnValue(Columns.BLC_DR1, value)
            End Set
         End Property

		<XmlAttribute("BLC_DR2")> _
         Public Property BLC_DR2() As String
            Get
                Return GetColumnValue(Of String)(Columns.BLC_DR2)
            End Get
            Set(value As String)
                SetColumnValue(Columns.BLC_DR2, value)
            End Set
         End Property

		<XmlAttribute("SinalNegativo")> _
         Public Property SinalNegativo() As Boolean
            Get
                ' A null SinalNegativo is returned as False, the same as a stored False;
                ' SinalNegativoHasValue tells the two apart.
                Dim result As Nullable(Of Boolean) = GetColumnValue(Of Nullable(Of Boolean))(Columns.SinalNegativo)
                If Not result.HasValue Then
                    Return False
                Else
                    Return result.Value
                End If
            End Get
            Set(value As Boolean)
                SetColumnValue(Columns.SinalNegativo, value)
            End Set
         End Property

        <XmlIgnore()> Public Property SinalNegativoHasValue() As Boolean
            Get
                Return Not GetColumnValue(Of Nullable(Of Boolean))(Columns.SinalNegativo) Is Nothing
            End Get
            Set(ByVal value As Boolean)
                Dim hasVal As Boolean = Not GetColumnValue(Of Nullable(Of Boolean))(Columns.SinalNegativo) Is Nothing
                If (value = False) Then
                    SetColumnValue(Columns.SinalNegativo, Nothing)
                ElseIf (value = True And hasVal = False) Then
                    SetColumnValue(Columns.SinalNegativo, False)
                End If
            End Set
        End Property

#End Region
		

		
        #Region "ActiveRecord Support Methods"
		
		''' <summary>
		''' Inserts a record, can be used with the Object Data Source
		''' </summary>
        Public Shared Sub Insert(ByVal varFK_Escola As Integer,varCodigoConta As String,varDescricao As String,varAtiva As Boolean,varDeleted As Boolean,varClassificacao As String,varClassificacaoAA As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varAnoCivil As Integer,varPCC As String,varPCL As String,varAlteracaoEscola As Boolean,varContaIGEFEOficial As String,varVidaUtilInventario As Double,varTipoContaReceitaDespesa As String,varBLC_DR1 As String,varBLC_DR2 As String,varSinalNegativo As Boolean)
		    ' Building through the default constructor marks the record new, so the Save below
		    ' inserts a row. Every parameter is a non-nullable value or a string, so the nullable
		    ' value columns always get concrete values; for example, passing 0 for FK_Escola
		    ' stores 0 rather than null.
		    Dim item As New D_ContasPOC()
		    
            item.FK_Escola = varFK_Escola
            
            item.CodigoConta = varCodigoConta
            
            item.Descricao = varDescricao
            
            item.Ativa = varAtiva
            
            item.Deleted = varDeleted
            
            item.Classificacao = varClassificacao
            
            item.ClassificacaoAA = varClassificacaoAA
            
            ' CreatedOn and ModifiedOn are stored exactly as the caller passes them; this method
            ' does not stamp the current time itself.
            item.CreatedOn = varCreatedOn
            
            item.CreatedBy = varCreatedBy
            
            item.ModifiedOn = varModifiedOn
            
            item.ModifiedBy = varModifiedBy
            
            item.AnoCivil = varAnoCivil
            
            item.PCC = varPCC
            
            item.PCL = varPCL
            
            item.AlteracaoEscola = varAlteracaoEscola
            
            item.ContaIGEFEOficial = varContaIGEFEOficial
            
            item.VidaUtilInventario = varVidaUtilInventario
            
            item.TipoContaReceitaDespesa = varTipoContaReceitaDespesa
            
            item.BLC_DR1 = varBLC_DR1
            
            item.BLC_DR2 = varBLC_DR2
            
            item.SinalNegativo = varSinalNegativo
            
	        ' Save receives the name of the current user: the request user when running inside an
	        ' ASP.NET request, otherwise the name on the current thread principal.
	        If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
		''' <summary>
		''' Updates a record, can be used with the Object Data Source
		''' </summary>
		Public shared Sub Update(varPK_ContaPOC As Integer,varFK_Escola As Integer,varCodigoConta As String,varDescricao As String,varAtiva As Boolean,varDeleted As Boolean,varClassificacao As String,varClassificacaoAA As String,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varAnoCivil As Integer,varPCC As String,varPCL As String,varAlteracaoEscola As Boolean,varContaIGEFEOficial As String,varVidaUtilInventario As Double,varTipoContaReceitaDespesa As String,varBLC_DR1 As String,varBLC_DR2 As String,varSinalNegativo As Boolean)
		    ' Builds a new in-memory record instead of loading the stored row, fills every column
		    ' from the arguments, then flags it as not new so that Save writes an update. Because
		    ' nothing is read back first, callers must pass the current values of the fields they
		    ' do not mean to change, and no nullable value column can be set to null through this
		    ' method.
		    Dim item As New D_ContasPOC()
		    
			' This key value names the row that the update targets; the remaining assignments
			' supply the values written to it.
			item.PK_ContaPOC = varPK_ContaPOC
            
			item.FK_Escola = varFK_Escola
            
			item.CodigoConta = varCodigoConta
            
			item.Descricao = varDescricao
            
			item.Ativa = varAtiva
            
			item.Deleted = varDeleted
            
			item.Classificacao = varClassificacao
            
			item.ClassificacaoAA = varClassificacaoAA
            
			item.CreatedOn = varCreatedOn
            
			item.CreatedBy = varCreatedBy
            
			item.ModifiedOn = varModifiedOn
            
			item.ModifiedBy = varModifiedBy
            
			item.AnoCivil = varAnoCivil
            
			item.PCC = varPCC
            
			item.PCL = varPCL
            
			item.AlteracaoEscola = varAlteracaoEscola
            
			item.ContaIGEFEOficial = varContaIGEFEOficial
            
			item.VidaUtilInventario = varVidaUtilInventario
            
			item.TipoContaReceitaDespesa = varTipoContaReceitaDespesa
            
			item.BLC_DR1 = varBLC_DR1
            
			item.BLC_DR2 = varBLC_DR2
            
			item.SinalNegativo = varSinalNegativo
            
			' The default constructor called MarkNew, so without this reset the record would still
			' be flagged as new and Save would take the insert path instead of updating the row
			' named by PK_ContaPOC.
			item.IsNew = False
			' Uses the same choice of user name as Insert: the web request user when an HTTP
			' context exists, otherwise the thread principal.
			If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub
		
		#End Region
		
		
		
		#Region "Columns Struct"
		''' <summary>
		''' Each accessor indexes Schema.Columns by position, so its number must match the order of
		''' the Add calls in GetTableSchema; PK_ContaPOC is added first, so this one reads index 0.
		''' </summary>
		Public Shared ReadOnly Property PK_ContaPOCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		''' <summary>
		''' Index 1 matches FK_Escola being the second column added; accessing any of these
		''' properties builds the schema on demand through Schema.
		''' </summary>
		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoContaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property AtivaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property DeletedColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoAAColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoCivilColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property PCCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property PCLColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property AlteracaoEscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaIGEFEOficialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		Public Shared ReadOnly Property VidaUtilInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoContaReceitaDespesaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		Public Shared ReadOnly Property BLC_DR1Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		Public Shared ReadOnly Property BLC_DR2Column() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		''' <summary>
		''' Index 21 is the last of the 22 columns added, so reordering or removing an earlier Add
		''' would make this accessor return a different column.
		''' </summary>
		Public Shared ReadOnly Property SinalNegativoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property
		#End Region
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings that every property passes to GetColumnValue and
		''' SetColumnValue, and that callers can pass to the column-and-value constructor. Each one
		''' must equal the ColumnName set for that column in GetTableSchema.
		''' </summary>
		Public Structure Columns
			
			''' <summary>
			''' Visual Basic requires a Structure to declare at least one instance member variable;
			''' x meets that requirement.
			''' </summary>
			Dim x As Integer
			
			 ''' <summary>
			 ''' The names are Shared fields, so they are reached as Columns.PK_ContaPOC without
			 ''' creating a Columns value.
			 ''' </summary>
			 Public Shared PK_ContaPOC As String = "PK_ContaPOC"
			 Public Shared FK_Escola As String = "FK_Escola"
			 Public Shared CodigoConta As String = "CodigoConta"
			 Public Shared Descricao As String = "Descricao"
			 Public Shared Ativa As String = "Ativa"
			 Public Shared Deleted As String = "Deleted"
			 Public Shared Classificacao As String = "Classificacao"
			 Public Shared ClassificacaoAA As String = "ClassificacaoAA"
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 Public Shared AnoCivil As String = "AnoCivil"
			 Public Shared PCC As String = "PCC"
			 Public Shared PCL As String = "PCL"
			 Public Shared AlteracaoEscola As String = "AlteracaoEscola"
			 Public Shared ContaIGEFEOficial As String = "ContaIGEFEOficial"
			 Public Shared VidaUtilInventario As String = "VidaUtilInventario"
			 Public Shared TipoContaReceitaDespesa As String = "TipoContaReceitaDespesa"
			 Public Shared BLC_DR1 As String = "BLC_DR1"
			 Public Shared BLC_DR2 As String = "BLC_DR2"
			 Public Shared SinalNegativo As String = "SinalNegativo"
			
		End Structure
		#End Region
		
		
	End Class
End Namespace
