' Maps one row of the M_LancamentoPOCDadosExtra_2020 table in the dbo schema onto a SubSonic
' ActiveRecord object, reached through the data provider registered as
' SubSonicProviderContabilidade. Every constructor first builds the shared table schema, then
' either marks the object new or loads an existing row, so the schema always exists before any
' column is touched. Typed properties read and write values by the names held in the Columns
' structure and turn a database NULL into 0, 0.0 or 1 January 1900, while companion HasValue
' properties expose and control the NULL state. Shared Insert and Update helpers fill a fresh
' object from parameters and save it under the current web or thread user, and the shared column
' accessors return schema columns by position, so their indexes depend on the order in which the
' columns are added.
Imports System
Imports SubSonic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic.Utilities

Namespace DALContab

	''' <summary>
	''' ActiveRecord class which wraps the M_LancamentoPOCDadosExtra_2020 table.
    ''' </summary>
	<Serializable()> _
	Public Partial Class M_LancamentoPOCDadosExtra_2020
        Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2020)
		
		''' <summary>
		''' Builds an unsaved record: the schema is set up first, then the defaults from SetDefaults
		''' are applied, and MarkNew flags the object so a later Save inserts a row instead of
		''' updating one. Insert relies on this constructor, so changing its defaults changes what
		''' Insert stores for any column it leaves alone.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		''' <summary>
		''' Unlike the parameterless constructor, this one never calls InitSetDefaults; when
		''' useDatabaseDefaults is True it asks the base class to force the database defaults
		''' instead, and when it is False the columns keep whatever the base class starts them with.
		''' The object is still marked new either way, so Save inserts.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' Thin wrapper so that the constructors share one call site for SetDefaults; the
		''' constructor taking useDatabaseDefaults skips it on purpose.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row whose primary key equals keyID; defaults are applied before the load so
		''' any column the load fills overwrites them. The object is not marked new here, leaving
		''' the loaded state to the base class.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
					 
		''' <summary>
		''' Loads a row by matching columnName against columnValue rather than by key; columnName
		''' should be one of the names in the Columns structure, because those are the names
		''' registered in the schema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor and the Schema property route through here, so there is one place
		''' where the table definition gets built.
		''' </summary>
		Protected Shared Sub SetSQLProps()
		    GetTableSchema()
		End Sub
		
        ''' <summary>
        ''' Lazy entry point to the table definition: if BaseSchema has not been set yet, it is
        ''' built on first access, so shared callers such as CreateQuery and the column accessors
        ''' work even before any instance has been created.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps
                End If
                Return BaseSchema
            End Get
        End Property
		
		''' <summary>
		''' Builds the column list once per run; the IsSchemaInitialized guard from the base class
		''' stops later calls from rebuilding the definition or registering it with the provider a
		''' second time. Columns are added in a fixed order that the positional accessors near the
		''' end of the class depend on.
		''' </summary>
		Private Shared Sub GetTableSchema()           
            If Not IsSchemaInitialized Then        
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDadosExtra_2020", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
                ' The collection starts empty and is filled in table order below; position 0 is
                ' the key, position 26 is DeletedBy.
                schema.Columns = New TableSchema.TableColumnCollection()
                ' Queries are generated against the dbo schema of the table named in the
                ' constructor call above.
                schema.SchemaName = "dbo"
                '-- PK_LancamentoPOCDadosExtra

                Dim colvarPK_LancamentoPOCDadosExtra As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Sole primary key, position 0: a non-nullable Int32 marked AutoIncrement, so the
                ' database assigns the value on insert and Insert never sets it, whereas Update
                ' must supply it to identify the row.
                colvarPK_LancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
                colvarPK_LancamentoPOCDadosExtra.DataType = DbType.Int32
                colvarPK_LancamentoPOCDadosExtra.MaxLength = 0
                colvarPK_LancamentoPOCDadosExtra.AutoIncrement = True
                colvarPK_LancamentoPOCDadosExtra.IsNullable = False
                colvarPK_LancamentoPOCDadosExtra.IsPrimaryKey = True
                colvarPK_LancamentoPOCDadosExtra.IsForeignKey = False
                colvarPK_LancamentoPOCDadosExtra.IsReadOnly = False

                schema.Columns.Add(colvarPK_LancamentoPOCDadosExtra)

                '-- Ano
                Dim colvarAno As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 1, nullable Int32. Because the column allows NULL, the Ano property
                ' reads NULL as 0 and AnoHasValue tells the two cases apart.
                colvarAno.ColumnName = "Ano"
                colvarAno.DataType = DbType.Int32
                colvarAno.MaxLength = 0
                colvarAno.AutoIncrement = False
                colvarAno.IsNullable = True
                colvarAno.IsPrimaryKey = False
                colvarAno.IsForeignKey = False
                colvarAno.IsReadOnly = False

                schema.Columns.Add(colvarAno)

                '-- FK_Escola
                Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 2, nullable Int32. Despite its name it is registered with IsForeignKey
                ' False, so the schema declares no link to another table for it.
                colvarFK_Escola.ColumnName = "FK_Escola"
                colvarFK_Escola.DataType = DbType.Int32
                colvarFK_Escola.MaxLength = 0
                colvarFK_Escola.AutoIncrement = False
                colvarFK_Escola.IsNullable = True
                colvarFK_Escola.IsPrimaryKey = False
                colvarFK_Escola.IsForeignKey = False
                colvarFK_Escola.IsReadOnly = False

                schema.Columns.Add(colvarFK_Escola)

                '-- NumeroLancamentoPOC
                Dim colvarNumeroLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 3, nullable Int32, surfaced by NumeroLancamentoPOC with 0 standing in
                ' for NULL.
                colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
                colvarNumeroLancamentoPOC.DataType = DbType.Int32
                colvarNumeroLancamentoPOC.MaxLength = 0
                colvarNumeroLancamentoPOC.AutoIncrement = False
                colvarNumeroLancamentoPOC.IsNullable = True
                colvarNumeroLancamentoPOC.IsPrimaryKey = False
                colvarNumeroLancamentoPOC.IsForeignKey = False
                colvarNumeroLancamentoPOC.IsReadOnly = False

                schema.Columns.Add(colvarNumeroLancamentoPOC)

                '-- NumeroCabimento
                Dim colvarNumeroCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 4, nullable Int32 read through NumeroCabimento.
                colvarNumeroCabimento.ColumnName = "NumeroCabimento"
                colvarNumeroCabimento.DataType = DbType.Int32
                colvarNumeroCabimento.MaxLength = 0
                colvarNumeroCabimento.AutoIncrement = False
                colvarNumeroCabimento.IsNullable = True
                colvarNumeroCabimento.IsPrimaryKey = False
                colvarNumeroCabimento.IsForeignKey = False
                colvarNumeroCabimento.IsReadOnly = False

                schema.Columns.Add(colvarNumeroCabimento)

                '-- DataCabimento
                Dim colvarDataCabimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 5, nullable DateTime; a NULL here comes back from DataCabimento as 1
                ' January 1900.
                colvarDataCabimento.ColumnName = "DataCabimento"
                colvarDataCabimento.DataType = DbType.DateTime
                colvarDataCabimento.MaxLength = 0
                colvarDataCabimento.AutoIncrement = False
                colvarDataCabimento.IsNullable = True
                colvarDataCabimento.IsPrimaryKey = False
                colvarDataCabimento.IsForeignKey = False
                colvarDataCabimento.IsReadOnly = False

                schema.Columns.Add(colvarDataCabimento)

                '-- NumeroAutorizacao
                Dim colvarNumeroAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 6, nullable Int32 read through NumeroAutorizacao.
                colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
                colvarNumeroAutorizacao.DataType = DbType.Int32
                colvarNumeroAutorizacao.MaxLength = 0
                colvarNumeroAutorizacao.AutoIncrement = False
                colvarNumeroAutorizacao.IsNullable = True
                colvarNumeroAutorizacao.IsPrimaryKey = False
                colvarNumeroAutorizacao.IsForeignKey = False
                colvarNumeroAutorizacao.IsReadOnly = False

                schema.Columns.Add(colvarNumeroAutorizacao)

                '-- DataAutorizacao
                Dim colvarDataAutorizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 7, nullable DateTime read through DataAutorizacao with the 1900
                ' substitute for NULL.
                colvarDataAutorizacao.ColumnName = "DataAutorizacao"
                colvarDataAutorizacao.DataType = DbType.DateTime
                colvarDataAutorizacao.MaxLength = 0
                colvarDataAutorizacao.AutoIncrement = False
                colvarDataAutorizacao.IsNullable = True
                colvarDataAutorizacao.IsPrimaryKey = False
                colvarDataAutorizacao.IsForeignKey = False
                colvarDataAutorizacao.IsReadOnly = False

                schema.Columns.Add(colvarDataAutorizacao)

                '-- NumeroCompromisso
                Dim colvarNumeroCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 8, nullable Int32 read through NumeroCompromisso.
                colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
                colvarNumeroCompromisso.DataType = DbType.Int32
                colvarNumeroCompromisso.MaxLength = 0
                colvarNumeroCompromisso.AutoIncrement = False
                colvarNumeroCompromisso.IsNullable = True
                colvarNumeroCompromisso.IsPrimaryKey = False
                colvarNumeroCompromisso.IsForeignKey = False
                colvarNumeroCompromisso.IsReadOnly = False

                schema.Columns.Add(colvarNumeroCompromisso)

                '-- DataCompromisso
                Dim colvarDataCompromisso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 9, nullable DateTime read through DataCompromisso.
                colvarDataCompromisso.ColumnName = "DataCompromisso"
                colvarDataCompromisso.DataType = DbType.DateTime
                colvarDataCompromisso.MaxLength = 0
                colvarDataCompromisso.AutoIncrement = False
                colvarDataCompromisso.IsNullable = True
                colvarDataCompromisso.IsPrimaryKey = False
                colvarDataCompromisso.IsForeignKey = False
                colvarDataCompromisso.IsReadOnly = False

                schema.Columns.Add(colvarDataCompromisso)

                '-- NumAlteracaoOrcamental
                Dim colvarNumAlteracaoOrcamental As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 10, nullable Int32 read through NumAlteracaoOrcamental.
                colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
                colvarNumAlteracaoOrcamental.DataType = DbType.Int32
                colvarNumAlteracaoOrcamental.MaxLength = 0
                colvarNumAlteracaoOrcamental.AutoIncrement = False
                colvarNumAlteracaoOrcamental.IsNullable = True
                colvarNumAlteracaoOrcamental.IsPrimaryKey = False
                colvarNumAlteracaoOrcamental.IsForeignKey = False
                colvarNumAlteracaoOrcamental.IsReadOnly = False

                schema.Columns.Add(colvarNumAlteracaoOrcamental)

                '-- NExp
                Dim colvarNExp As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 11, a nullable AnsiString limited to 50 characters; MaxLength is only
                ' set for string columns, while numeric and date columns use 0.
                colvarNExp.ColumnName = "NExp"
                colvarNExp.DataType = DbType.AnsiString
                colvarNExp.MaxLength = 50
                colvarNExp.AutoIncrement = False
                colvarNExp.IsNullable = True
                colvarNExp.IsPrimaryKey = False
                colvarNExp.IsForeignKey = False
                colvarNExp.IsReadOnly = False

                schema.Columns.Add(colvarNExp)

                '-- NCab
                Dim colvarNCab As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 12, nullable AnsiString of up to 50 characters.
                colvarNCab.ColumnName = "NCab"
                colvarNCab.DataType = DbType.AnsiString
                colvarNCab.MaxLength = 50
                colvarNCab.AutoIncrement = False
                colvarNCab.IsNullable = True
                colvarNCab.IsPrimaryKey = False
                colvarNCab.IsForeignKey = False
                colvarNCab.IsReadOnly = False

                schema.Columns.Add(colvarNCab)

                '-- NComp
                Dim colvarNComp As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 13, nullable AnsiString of up to 50 characters.
                colvarNComp.ColumnName = "NComp"
                colvarNComp.DataType = DbType.AnsiString
                colvarNComp.MaxLength = 50
                colvarNComp.AutoIncrement = False
                colvarNComp.IsNullable = True
                colvarNComp.IsPrimaryKey = False
                colvarNComp.IsForeignKey = False
                colvarNComp.IsReadOnly = False

                schema.Columns.Add(colvarNComp)

                '-- NProc
                Dim colvarNProc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 14, nullable AnsiString of up to 50 characters.
                colvarNProc.ColumnName = "NProc"
                colvarNProc.DataType = DbType.AnsiString
                colvarNProc.MaxLength = 50
                colvarNProc.AutoIncrement = False
                colvarNProc.IsNullable = True
                colvarNProc.IsPrimaryKey = False
                colvarNProc.IsForeignKey = False
                colvarNProc.IsReadOnly = False

                schema.Columns.Add(colvarNProc)

                '-- MntDoc
                Dim colvarMntDoc As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 15, nullable Double; the MntDoc property returns 0.0 for NULL.
                colvarMntDoc.ColumnName = "MntDoc"
                colvarMntDoc.DataType = DbType.Double
                colvarMntDoc.MaxLength = 0
                colvarMntDoc.AutoIncrement = False
                colvarMntDoc.IsNullable = True
                colvarMntDoc.IsPrimaryKey = False
                colvarMntDoc.IsForeignKey = False
                colvarMntDoc.IsReadOnly = False

                schema.Columns.Add(colvarMntDoc)

                '-- NFat
                Dim colvarNFat As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 16, nullable AnsiString of up to 50 characters.
                colvarNFat.ColumnName = "NFat"
                colvarNFat.DataType = DbType.AnsiString
                colvarNFat.MaxLength = 50
                colvarNFat.AutoIncrement = False
                colvarNFat.IsNullable = True
                colvarNFat.IsPrimaryKey = False
                colvarNFat.IsForeignKey = False
                colvarNFat.IsReadOnly = False

                schema.Columns.Add(colvarNFat)

                '-- DataFatura
                Dim colvarDataFatura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 17. Although the name suggests a date, it is declared as a 50-character
                ' AnsiString, so the value is stored and returned as text with no date parsing or
                ' validation in this class.
                colvarDataFatura.ColumnName = "DataFatura"
                colvarDataFatura.DataType = DbType.AnsiString
                colvarDataFatura.MaxLength = 50
                colvarDataFatura.AutoIncrement = False
                colvarDataFatura.IsNullable = True
                colvarDataFatura.IsPrimaryKey = False
                colvarDataFatura.IsForeignKey = False
                colvarDataFatura.IsReadOnly = False

                schema.Columns.Add(colvarDataFatura)

                '-- NIFFornecedor
                Dim colvarNIFFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 18, nullable AnsiString of up to 50 characters, held as text so leading
                ' zeros survive.
                colvarNIFFornecedor.ColumnName = "NIFFornecedor"
                colvarNIFFornecedor.DataType = DbType.AnsiString
                colvarNIFFornecedor.MaxLength = 50
                colvarNIFFornecedor.AutoIncrement = False
                colvarNIFFornecedor.IsNullable = True
                colvarNIFFornecedor.IsPrimaryKey = False
                colvarNIFFornecedor.IsForeignKey = False
                colvarNIFFornecedor.IsReadOnly = False

                schema.Columns.Add(colvarNIFFornecedor)

                '-- NacionalidadeFornecedor
                Dim colvarNacionalidadeFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 19, nullable AnsiString of up to 50 characters.
                colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
                colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
                colvarNacionalidadeFornecedor.MaxLength = 50
                colvarNacionalidadeFornecedor.AutoIncrement = False
                colvarNacionalidadeFornecedor.IsNullable = True
                colvarNacionalidadeFornecedor.IsPrimaryKey = False
                colvarNacionalidadeFornecedor.IsForeignKey = False
                colvarNacionalidadeFornecedor.IsReadOnly = False

                schema.Columns.Add(colvarNacionalidadeFornecedor)

                '-- ValorRDF
                Dim colvarValorRDF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 20, nullable Double read through ValorRDF with 0.0 for NULL.
                colvarValorRDF.ColumnName = "ValorRDF"
                colvarValorRDF.DataType = DbType.Double
                colvarValorRDF.MaxLength = 0
                colvarValorRDF.AutoIncrement = False
                colvarValorRDF.IsNullable = True
                colvarValorRDF.IsPrimaryKey = False
                colvarValorRDF.IsForeignKey = False
                colvarValorRDF.IsReadOnly = False

                schema.Columns.Add(colvarValorRDF)

                '-- CreatedOn
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 21, the first of three pairs of audit columns, each pair being a
                ' nullable DateTime followed by a nullable AnsiString.
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False

                schema.Columns.Add(colvarCreatedOn)

                '-- CreatedBy
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 22; the audit name columns allow 250 characters, wider than the 50 used
                ' by the other text columns.
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.AnsiString
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False

                schema.Columns.Add(colvarCreatedBy)

                '-- ModifiedOn
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 23, nullable DateTime read through ModifiedOn.
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False

                schema.Columns.Add(colvarModifiedOn)

                '-- ModifiedBy
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 24, nullable AnsiString of up to 250 characters.
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.AnsiString
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False

                schema.Columns.Add(colvarModifiedBy)

                '-- DeletedOn
                Dim colvarDeletedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 25, nullable DateTime read through DeletedOn.
                colvarDeletedOn.ColumnName = "DeletedOn"
                colvarDeletedOn.DataType = DbType.DateTime
                colvarDeletedOn.MaxLength = 0
                colvarDeletedOn.AutoIncrement = False
                colvarDeletedOn.IsNullable = True
                colvarDeletedOn.IsPrimaryKey = False
                colvarDeletedOn.IsForeignKey = False
                colvarDeletedOn.IsReadOnly = False

                schema.Columns.Add(colvarDeletedOn)

                '-- DeletedBy
                Dim colvarDeletedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                ' Position 26, the last column; DeletedByColumn reaches it by this index.
                colvarDeletedBy.ColumnName = "DeletedBy"
                colvarDeletedBy.DataType = DbType.AnsiString
                colvarDeletedBy.MaxLength = 250
                colvarDeletedBy.AutoIncrement = False
                colvarDeletedBy.IsNullable = True
                colvarDeletedBy.IsPrimaryKey = False
                colvarDeletedBy.IsForeignKey = False
                colvarDeletedBy.IsReadOnly = False

                schema.Columns.Add(colvarDeletedBy)

                ' BaseSchema is assigned before the provider registration so that the Schema
                ' property and the column accessors see the finished definition; the provider copy
                ' is what lets queries elsewhere resolve the table by name.
                BaseSchema = schema
                ' add this schema to the provider
                ' so we can query it later
                DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2020", schema)
            End If
        End Sub
		
		''' <summary>
		''' Returns a new query bound to this table; going through the Schema property guarantees
		''' the definition is built even when no instance exists yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query			
			Return New Query(Schema)
		End Function
		
		#Region "Props"
		  
		''' <summary>
		''' Key accessor. It reads through a non-nullable Integer because the column can never be
		''' NULL; on a new, unsaved object it holds whatever default the base class gives until Save
		''' assigns the database value.
		''' </summary>
		<XmlAttribute("PK_LancamentoPOCDadosExtra")> _
		Public Property PK_LancamentoPOCDadosExtra() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
			End Set
		End Property
  
		''' <summary>
		''' Each nullable column gets a pair of properties: a plain typed property that hides NULL
		''' behind a fixed substitute, and an XmlIgnore HasValue flag. The same pattern repeats
		''' below for every nullable Int32, Double and DateTime column.
		''' </summary>
		<XmlAttribute("Ano")> _
		Public Property Ano() As Integer
			Get
                ' Reading as Nullable(Of Integer) is what lets NULL be seen; for example, a row
                ' whose Ano is NULL yields Nothing here and the getter returns 0, which a caller
                ' cannot tell apart from a stored 0 without AnoHasValue.
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                ' The setter takes a plain Integer, so it can never write NULL; clearing the
                ' column is done only by setting AnoHasValue to False.
                SetColumnValue(Columns.Ano, value)
			End Set
        End Property
        ''' <summary>
        ''' Excluded from XML so the serialized form carries just the Ano attribute, which for a
        ''' NULL column is written as the substitute 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property AnoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.Ano) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                ' Reading the current value first lets True leave an existing value alone. False
                ' always writes Nothing; True writes 0 only when the column is NULL. Example: Ano
                ' is 2020, setting AnoHasValue to True keeps 2020; setting it to False makes Ano
                ' read 0 and AnoHasValue read False.
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Ano)
                If Not value Then
                    setColumnValue(Columns.Ano, Nothing)
                Else
                    ' Within this branch value is already True, so the decision rests on whether
                    ' the column currently holds a value.
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.Ano, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Same NULL handling as Ano: FK_Escola returns 0 for NULL and FK_EscolaHasValue reports or
		''' changes the NULL state.
		''' </summary>
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.FK_Escola, value)
			End Set
        End Property
        ''' <summary>
        ''' Setting the value and then this flag to False ends with NULL; doing it in the opposite
        ''' order ends with the value, because the plain setter always writes a number.
        ''' </summary>
        <XmlIgnore()> _
        Public Property FK_EscolaHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Escola)
                If Not value Then
                    setColumnValue(Columns.FK_Escola, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.FK_Escola, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Reads NULL as 0; assigning any Integer, including 0, stores a real value rather than
		''' NULL.
		''' </summary>
		<XmlAttribute("NumeroLancamentoPOC")> _
		Public Property NumeroLancamentoPOC() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroLancamentoPOC, value)
			End Set
        End Property
        ''' <summary>
        ''' Setting True on a NULL column writes 0, so afterwards NumeroLancamentoPOC reads 0 and
        ''' this flag reads True.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroLancamentoPOCHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroLancamentoPOC)
                If Not value Then
                    setColumnValue(Columns.NumeroLancamentoPOC, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.NumeroLancamentoPOC, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Reads NULL as 0, following the same pattern as the other nullable integer columns.
		''' </summary>
		<XmlAttribute("NumeroCabimento")> _
		Public Property NumeroCabimento() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroCabimento, value)
			End Set
        End Property
        ''' <summary>
        ''' False clears the column to NULL; True fills a NULL column with 0 and otherwise leaves it
        ''' unchanged.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroCabimentoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCabimento)
                If Not value Then
                    setColumnValue(Columns.NumeroCabimento, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.NumeroCabimento, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Date columns use 1 January 1900 instead of 0 as the NULL substitute. A caller comparing
		''' against that date cannot tell a NULL from a stored 1900-01-01, so DataCabimentoHasValue
		''' is the reliable test.
		''' </summary>
		<XmlAttribute("DataCabimento")> _
		Public Property DataCabimento() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New DateTime(1900, 1, 1)
                End If
			End Get
			Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataCabimento, value)
			End Set
        End Property
        ''' <summary>
        ''' True on a NULL column writes the 1900 date itself, so the column then holds a real
        ''' stored value equal to the substitute.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataCabimentoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCabimento)
                If Not value Then
                    setColumnValue(Columns.DataCabimento, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.DataCabimento, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Reads NULL as 0; the setter stores whatever Integer it receives.
		''' </summary>
		<XmlAttribute("NumeroAutorizacao")> _
		Public Property NumeroAutorizacao() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroAutorizacao, value)
			End Set
        End Property
        ''' <summary>
        ''' Same three-way rule: False writes NULL, True fills only a NULL column with 0.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroAutorizacaoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroAutorizacao)
                If Not value Then
                    setColumnValue(Columns.NumeroAutorizacao, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.NumeroAutorizacao, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Returns 1 January 1900 for NULL, like the other date properties.
		''' </summary>
		<XmlAttribute("DataAutorizacao")> _
		Public Property DataAutorizacao() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New DateTime(1900, 1, 1)
                End If
			End Get
			Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataAutorizacao, value)
			End Set
        End Property
        ''' <summary>
        ''' Filling a NULL column with True stores 1900-01-01, matching what the getter already
        ''' returned for NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataAutorizacaoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAutorizacao)
                If Not value Then
                    setColumnValue(Columns.DataAutorizacao, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.DataAutorizacao, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Reads NULL as 0.
		''' </summary>
		<XmlAttribute("NumeroCompromisso")> _
		Public Property NumeroCompromisso() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.NumeroCompromisso, value)
			End Set
        End Property
        ''' <summary>
        ''' False writes NULL; True writes 0 only when the column is currently NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumeroCompromissoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumeroCompromisso)
                If Not value Then
                    setColumnValue(Columns.NumeroCompromisso, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.NumeroCompromisso, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Returns 1 January 1900 for NULL.
		''' </summary>
		<XmlAttribute("DataCompromisso")> _
		Public Property DataCompromisso() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New DateTime(1900, 1, 1)
                End If
			End Get
			Set(ByVal value As DateTime)
                SetColumnValue(Columns.DataCompromisso, value)
			End Set
        End Property
        ''' <summary>
        ''' True on a NULL column stores 1900-01-01; on a column that already has a date it changes
        ''' nothing.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DataCompromissoHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataCompromisso)
                If Not value Then
                    setColumnValue(Columns.DataCompromisso, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.DataCompromisso, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Reads NULL as 0.
		''' </summary>
		<XmlAttribute("NumAlteracaoOrcamental")> _
		Public Property NumAlteracaoOrcamental() As Integer
			Get
                Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0
                End If
			End Get
			Set(ByVal value As Integer)
                SetColumnValue(Columns.NumAlteracaoOrcamental, value)
			End Set
        End Property
        ''' <summary>
        ''' Controls NULL for NumAlteracaoOrcamental in the same way as the other integer flags.
        ''' </summary>
        <XmlIgnore()> _
        Public Property NumAlteracaoOrcamentalHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumAlteracaoOrcamental)
                If Not value Then
                    setColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.NumAlteracaoOrcamental, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' String columns need no HasValue companion: GetColumnValue(Of String) passes Nothing
		''' through, so a NULL column reads as Nothing and assigning Nothing writes NULL.
		''' </summary>
		<XmlAttribute("NExp")> _
		Public Property NExp() As String
			Get
				Return GetColumnValue(Of String)(Columns.NExp)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NExp, value)
			End Set
		End Property
  
		''' <summary>
		''' Plain pass-through; any string longer than 50 characters is not cut or checked here.
		''' </summary>
		<XmlAttribute("NCab")> _
		Public Property NCab() As String
			Get
				Return GetColumnValue(Of String)(Columns.NCab)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NCab, value)
			End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor with the same NULL behaviour as NExp.
		''' </summary>
		<XmlAttribute("NComp")> _
		Public Property NComp() As String
			Get
				Return GetColumnValue(Of String)(Columns.NComp)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NComp, value)
			End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor with the same NULL behaviour as NExp.
		''' </summary>
		<XmlAttribute("NProc")> _
		Public Property NProc() As String
			Get
				Return GetColumnValue(Of String)(Columns.NProc)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NProc, value)
			End Set
		End Property
  
		''' <summary>
		''' Double column: NULL reads as 0.0, so a real zero amount and a missing one look the same
		''' without MntDocHasValue.
		''' </summary>
		<XmlAttribute("MntDoc")> _
		Public Property MntDoc() As Double
			Get
                Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0.0
                End If
			End Get
			Set(ByVal value As Double)
                SetColumnValue(Columns.MntDoc, value)
			End Set
        End Property
        ''' <summary>
        ''' True on a NULL column stores zero; False stores NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property MntDocHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.MntDoc)
                If Not value Then
                    setColumnValue(Columns.MntDoc, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.MntDoc, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor.
		''' </summary>
		<XmlAttribute("NFat")> _
		Public Property NFat() As String
			Get
				Return GetColumnValue(Of String)(Columns.NFat)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NFat, value)
			End Set
		End Property
  
		''' <summary>
		''' Returns the stored text as is; any conversion to a date is left to the caller, since the
		''' column is text.
		''' </summary>
		<XmlAttribute("DataFatura")> _
		Public Property DataFatura() As String
			Get
				Return GetColumnValue(Of String)(Columns.DataFatura)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.DataFatura, value)
			End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor.
		''' </summary>
		<XmlAttribute("NIFFornecedor")> _
		Public Property NIFFornecedor() As String
			Get
				Return GetColumnValue(Of String)(Columns.NIFFornecedor)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NIFFornecedor, value)
			End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor.
		''' </summary>
		<XmlAttribute("NacionalidadeFornecedor")> _
		Public Property NacionalidadeFornecedor() As String
			Get
				Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NacionalidadeFornecedor, value)
			End Set
		End Property
  
		''' <summary>
		''' Double column: NULL reads as 0.0.
		''' </summary>
		<XmlAttribute("ValorRDF")> _
		Public Property ValorRDF() As Double
			Get
                Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return 0.0
                End If
			End Get
			Set(ByVal value As Double)
                SetColumnValue(Columns.ValorRDF, value)
			End Set
        End Property
        ''' <summary>
        ''' Distinguishes a NULL ValorRDF from a stored 0.0; True fills only a NULL column with
        ''' zero.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ValorRDFHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.ValorRDF)
                If Not value Then
                    setColumnValue(Columns.ValorRDF, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.ValorRDF, 0)
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Audit date: NULL reads as 1 January 1900, so on a record whose CreatedOn was never set
		''' the getter still returns a date.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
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
        ''' <summary>
        ''' False clears CreatedOn to NULL; True fills a NULL column with the 1900 date.
        ''' </summary>
        <XmlIgnore()> _
        Public Property CreatedOnHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
                If Not value Then
                    setColumnValue(Columns.CreatedOn, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Audit name column passed straight through as a string.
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
		''' NULL reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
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
        ''' Same three-way rule as the other date flags.
        ''' </summary>
        <XmlIgnore()> _
        Public Property ModifiedOnHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
                If Not value Then
                    setColumnValue(Columns.ModifiedOn, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor.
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
		''' NULL reads as 1 January 1900; callers treating the row as deleted need DeletedOnHasValue
		''' rather than this date.
		''' </summary>
		<XmlAttribute("DeletedOn")> _
		Public Property DeletedOn() As DateTime
			Get
                Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not result Is Nothing Then
                    Return result
                Else
                    Return New DateTime(1900, 1, 1)
                End If
			End Get
			Set(ByVal value As DateTime)
                SetColumnValue(Columns.DeletedOn, value)
			End Set
        End Property
        ''' <summary>
        ''' Once DeletedOn has been set through its typed setter it holds a value; setting this flag
        ''' to False is the only way to put it back to NULL.
        ''' </summary>
        <XmlIgnore()> _
        Public Property DeletedOnHasValue() As Boolean
            Get
                If Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn) Is Nothing Then
                    Return True
                Else
                    Return False
                End If
            End Get
            Set(ByVal value As Boolean)
                Dim anyDataVal As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DeletedOn)
                If Not value Then
                    setColumnValue(Columns.DeletedOn, Nothing)
                Else
                    If value And Not anyDataVal.HasValue Then
                        setColumnValue(Columns.DeletedOn, New DateTime(1900, 1, 1))
                    End If
                End If
            End Set
		End Property
  
		''' <summary>
		''' Plain pass-through string accessor, the last column property.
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

    #Region "Helpers"
    ''' <summary>
    ''' Inserts a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Insert(varAno As Integer,varFK_Escola As Integer,varNumeroLancamentoPOC As Integer,varNumeroCabimento As Integer,varDataCabimento As DateTime,varNumeroAutorizacao As Integer,varDataAutorizacao As DateTime,varNumeroCompromisso As Integer,varDataCompromisso As DateTime,varNumAlteracaoOrcamental As Integer,varNExp As String,varNCab As String,varNComp As String,varNProc As String,varMntDoc As Double,varNFat As String,varDataFatura As String,varNIFFornecedor As String,varNacionalidadeFornecedor As String,varValorRDF As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
        ' The parameterless constructor marks the object new, so the Save below inserts, and the
        ' key is left for the database to assign. Every nullable numeric and date parameter is a
        ' plain value type, so those columns always receive a value, for example 0 or 1900-01-01,
        ' and never NULL through this helper.
        Dim item As New M_LancamentoPOCDadosExtra_2020()

        ' Each assignment goes through the typed property setters, so the values are stored
        ' exactly as passed; strings passed as Nothing become NULL.
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy

    ' Inside a web request the signed-in user name is taken from the HTTP context; otherwise the
    ' current thread principal supplies it. Either name is handed to Save as the user performing
    ' the insert.
    If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            ' Outside a web request Thread.CurrentPrincipal must be set, because its identity name
            ' is read directly.
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub

    ''' <summary>
    ''' Updates a record, can be used with the Object Data Source
    ''' </summary>
    Public Shared Sub Update(varPK_LancamentoPOCDadosExtra As Integer,varAno As Integer,varFK_Escola As Integer,varNumeroLancamentoPOC As Integer,varNumeroCabimento As Integer,varDataCabimento As DateTime,varNumeroAutorizacao As Integer,varDataAutorizacao As DateTime,varNumeroCompromisso As Integer,varDataCompromisso As DateTime,varNumAlteracaoOrcamental As Integer,varNExp As String,varNCab As String,varNComp As String,varNProc As String,varMntDoc As Double,varNFat As String,varDataFatura As String,varNIFFornecedor As String,varNacionalidadeFornecedor As String,varValorRDF As Double,varCreatedOn As DateTime,varCreatedBy As String,varModifiedOn As DateTime,varModifiedBy As String,varDeletedOn As DateTime,varDeletedBy As String)
        ' A fresh object, rather than one loaded from the database, so every column is overwritten
        ' with the parameters; there is no partial update. As with Insert, nullable numeric and
        ' date columns receive the passed value and cannot be set to NULL here.
        Dim item As New M_LancamentoPOCDadosExtra_2020()

        ' The key identifies which row the save targets; it is the only parameter Insert does not
        ' take.
        item.PK_LancamentoPOCDadosExtra = varPK_LancamentoPOCDadosExtra
        item.Ano = varAno
        item.FK_Escola = varFK_Escola
        item.NumeroLancamentoPOC = varNumeroLancamentoPOC
        item.NumeroCabimento = varNumeroCabimento
        item.DataCabimento = varDataCabimento
        item.NumeroAutorizacao = varNumeroAutorizacao
        item.DataAutorizacao = varDataAutorizacao
        item.NumeroCompromisso = varNumeroCompromisso
        item.DataCompromisso = varDataCompromisso
        item.NumAlteracaoOrcamental = varNumAlteracaoOrcamental
        item.NExp = varNExp
        item.NCab = varNCab
        item.NComp = varNComp
        item.NProc = varNProc
        item.MntDoc = varMntDoc
        item.NFat = varNFat
        item.DataFatura = varDataFatura
        item.NIFFornecedor = varNIFFornecedor
        item.NacionalidadeFornecedor = varNacionalidadeFornecedor
        item.ValorRDF = varValorRDF
        item.CreatedOn = varCreatedOn
        item.CreatedBy = varCreatedBy
        item.ModifiedOn = varModifiedOn
        item.ModifiedBy = varModifiedBy
        item.DeletedOn = varDeletedOn
        item.DeletedBy = varDeletedBy
        ' The constructor marked the object new; clearing IsNew makes Save issue an update of the
        ' row with this key instead of inserting a second row.
        item.IsNew = false

        ' Same user-name choice as Insert: the HTTP context user when a request is active, else
        ' the thread principal.
        If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
    #End Region



		
		
		''' <summary>
		''' The shared column accessors return schema columns by index, so each index must match the
		''' order in which GetTableSchema adds the columns; here 0 is the key column.
		''' </summary>
		Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property

		
		''' <summary>
		''' Index 1, the second column added, Ano.
		''' </summary>
		Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		
		''' <summary>
		''' Index 2, FK_Escola.
		''' </summary>
		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property

		
		''' <summary>
		''' Index 3, NumeroLancamentoPOC.
		''' </summary>
		Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property

		
		''' <summary>
		''' Index 4, NumeroCabimento.
		''' </summary>
		Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property

		
		''' <summary>
		''' Index 5, DataCabimento.
		''' </summary>
		Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property

		
		''' <summary>
		''' Index 6, NumeroAutorizacao.
		''' </summary>
		Public Shared ReadOnly Property NumeroAutorizacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property

		
		''' <summary>
		''' Index 7, DataAutorizacao.
		''' </summary>
		Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property

		
		''' <summary>
		''' Index 8, NumeroCompromisso.
		''' </summary>
		Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property

		
		''' <summary>
		''' Index 9, DataCompromisso.
		''' </summary>
		Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property

		
		''' <summary>
		''' Index 10, NumAlteracaoOrcamental.
		''' </summary>
		Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property

		
		''' <summary>
		''' Index 11, NExp, the first text column.
		''' </summary>
		Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property

		
		''' <summary>
		''' Index 12, NCab.
		''' </summary>
		Public Shared ReadOnly Property NCabColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property

		
		''' <summary>
		''' Index 13, NComp.
		''' </summary>
		Public Shared ReadOnly Property NCompColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property

		
		''' <summary>
		''' Index 14, NProc.
		''' </summary>
		Public Shared ReadOnly Property NProcColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property

		
		''' <summary>
		''' Index 15, MntDoc.
		''' </summary>
		Public Shared ReadOnly Property MntDocColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property

		
		''' <summary>
		''' Index 16, NFat.
		''' </summary>
		Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property

		
		''' <summary>
		''' Index 17, DataFatura, which is a text column.
		''' </summary>
		Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property

		
		''' <summary>
		''' Index 18, NIFFornecedor.
		''' </summary>
		Public Shared ReadOnly Property NIFFornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property

		
		''' <summary>
		''' Index 19, NacionalidadeFornecedor.
		''' </summary>
		Public Shared ReadOnly Property NacionalidadeFornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property

		
		''' <summary>
		''' Index 20, ValorRDF.
		''' </summary>
		Public Shared ReadOnly Property ValorRDFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property

		
		''' <summary>
		''' Index 21, CreatedOn, the start of the audit columns.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property

		
		''' <summary>
		''' Index 22, CreatedBy.
		''' </summary>
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property

		
		''' <summary>
		''' Index 23, ModifiedOn.
		''' </summary>
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property

		
		''' <summary>
		''' Index 24, ModifiedBy.
		''' </summary>
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property

		
		''' <summary>
		''' Index 25, DeletedOn.
		''' </summary>
		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property

		
		''' <summary>
		''' Index 26, DeletedBy; inserting a column anywhere before it in GetTableSchema would shift
		''' this and every later index.
		''' </summary>
		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property

	
		''' <summary>
		''' Holds the column names used by every property getter and setter; each string must equal
		''' the ColumnName given in GetTableSchema, or the lookups would name a column the schema
		''' does not have.
		''' </summary>
		Public Structure Columns
			
			Public x as Integer
			
			''' <summary>
			''' Names run in the same order as the schema columns, from the key through the audit
			''' columns.
			''' </summary>
			Public Shared PK_LancamentoPOCDadosExtra As String = "PK_LancamentoPOCDadosExtra"
			Public Shared Ano As String = "Ano"
			Public Shared FK_Escola As String = "FK_Escola"
			Public Shared NumeroLancamentoPOC As String = "NumeroLancamentoPOC"
			Public Shared NumeroCabimento As String = "NumeroCabimento"
			Public Shared DataCabimento As String = "DataCabimento"
			Public Shared NumeroAutorizacao As String = "NumeroAutorizacao"
			Public Shared DataAutorizacao As String = "DataAutorizacao"
			Public Shared NumeroCompromisso As String = "NumeroCompromisso"
			Public Shared DataCompromisso As String = "DataCompromisso"
			Public Shared NumAlteracaoOrcamental As String = "NumAlteracaoOrcamental"
			Public Shared NExp As String = "NExp"
			Public Shared NCab As String = "NCab"
			Public Shared NComp As String = "NComp"
			Public Shared NProc As String = "NProc"
			Public Shared MntDoc As String = "MntDoc"
			Public Shared NFat As String = "NFat"
			Public Shared DataFatura As String = "DataFatura"
			Public Shared NIFFornecedor As String = "NIFFornecedor"
			Public Shared NacionalidadeFornecedor As String = "NacionalidadeFornecedor"
			Public Shared ValorRDF As String = "ValorRDF"
			''' <summary>
			''' The three audit pairs follow, each a date column and then a name column.
			''' </summary>
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			Public Shared ModifiedBy As String = "ModifiedBy"
			Public Shared DeletedOn As String = "DeletedOn"
			Public Shared DeletedBy As String = "DeletedBy"
			
		End Structure
		
    End Class

End Namespace
