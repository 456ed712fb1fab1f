' Maps one row of the dbo table M_LancamentoPOCDadosExtra_2024, reached through the
' SubSonicProviderContabilidade provider, onto a SubSonic ActiveRecord object. A shared schema of
' 27 columns is built on demand by the constructors or the Schema property and registered with
' that provider. Every typed property then reads or writes its column by name through
' GetColumnValue and SetColumnValue, using names from the Columns structure. Nullable numeric and
' date columns come back as plain Integer, Double or DateTime values, with 0 or 1 January 1900
' standing in for NULL, and paired HasValue properties read and set the real NULL state. Shared
' Insert and Update helpers fill a fresh object from a full parameter list and save it under the
' current web or thread user name. The positional column accessors depend on the order in which
' GetTableSchema adds its columns.
Option Explicit On

Imports System
Imports SubSonic
Imports System.Xml.Serialization
Namespace DALContab
''' <summary>
''' ActiveRecord class for the M_LancamentoPOCDadosExtra_2024 table.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOCDadosExtra_2024
    Inherits ActiveRecord(Of M_LancamentoPOCDadosExtra_2024)
#Region "Default Settings"
	''' <summary>
	''' Creates an unsaved row. The schema is prepared first so the columns exist before defaults
	''' are applied. MarkNew then flags the object so a later Save inserts it rather than updating
	''' an existing row.
	''' </summary>
	Public Sub New()
		SetSQLProps()
		InitSetDefaults()
		MarkNew()
	End Sub
	''' <summary>
	''' Second way to create a new row. InitSetDefaults is never called on this path, so when
	''' useDatabaseDefaults is False no defaults of either kind are applied before MarkNew.
	''' </summary>
	Public Sub New(ByVal useDatabaseDefaults As Boolean)
		SetSQLProps()
		If useDatabaseDefaults Then
			' ForceDefaults is the only defaulting step on this path; it takes the place of the
			' SetDefaults call the other constructors make.
			ForceDefaults()
		End If
		' Marks the row as new in both branches, so Save inserts it whether or not defaults were
		' forced.
		MarkNew()
	End Sub
	
	''' <summary>
	''' Gives the three constructors that want base defaults (parameterless, key and column/value)
	''' one shared call.
	''' </summary>
	Private Sub InitSetDefaults()
		SetDefaults()
	End Sub

	''' <summary>
	''' Loads an existing row by primary key. Defaults are applied before the load. MarkNew is not
	''' called here, so whether the object counts as new is left to LoadByKey.
	''' </summary>
	Public Sub New(ByVal keyID As Object)
		SetSQLProps()
		InitSetDefaults()
		' keyID is matched against PK_LancamentoPOCDadosExtra, the only column GetTableSchema
		' flags as a primary key.
		LoadByKey(keyID)
	End Sub 
	
	''' <summary>
	''' Loads the row where columnName equals columnValue. The strings in the Columns structure
	''' equal the schema's ColumnName values, so they can be passed here, for example
	''' Columns.NIFFornecedor.
	''' </summary>
	Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
		SetSQLProps()
		InitSetDefaults()
		LoadByParam(columnName,columnValue)
	End Sub

	''' <summary>
	''' Shared entry point used by every constructor and by Schema. It only delegates to
	''' GetTableSchema, which does the actual check and build.
	''' </summary>
	Protected Shared Sub SetSQLProps()
		GetTableSchema()
	End Sub
#End Region

#Region "Schema and Query Accessor"
    ''' <summary>
    ''' Lets shared callers such as CreateQuery and the positional column accessors work before any
    ''' instance has been constructed, because the table is built here when BaseSchema is still
    ''' Nothing.
    ''' </summary>
    Public Shared ReadOnly Property Schema() As TableSchema.Table
        Get
            ' BaseSchema is set only at the end of a completed GetTableSchema build, so Nothing
            ' here means no build has finished yet.
            If BaseSchema Is Nothing Then
                SetSQLProps()
            End If
            Return BaseSchema
        End Get
    End Property
	
	''' <summary>
	''' Builds the table description column by column and stores it both in BaseSchema and in the
	''' provider's schema list.
	''' </summary>
	Private Shared Sub GetTableSchema()           
		' Every constructor reaches this method, so this check is what stops later calls from
		' building and registering the table a second time.
		If Not IsSchemaInitialized Then        
			'Schema declaration
			Dim tblSchema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOCDadosExtra_2024", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
	        ' Starts with an empty collection; columns are appended below in the exact order the
	        ' Columns Struct accessors index into.
	        tblSchema.Columns = New TableSchema.TableColumnCollection()
	        ' Tells the provider which database schema owner the table lives under when it builds
	        ' statements.
	        tblSchema.SchemaName = "dbo"         
	        '-- INSERE COLUNAS
	        Dim colvarPKLancamentoPOCDadosExtra As New TableSchema.TableColumn(tblSchema)
			' Each ColumnName must equal the matching string in the Columns structure, since the
			' properties look values up by that string.
			colvarPKLancamentoPOCDadosExtra.ColumnName = "PK_LancamentoPOCDadosExtra"
			colvarPKLancamentoPOCDadosExtra.DataType = DbType.Int32
			colvarPKLancamentoPOCDadosExtra.MaxLength = 0
			' AutoIncrement marks the key as generated by the database. For that reason Insert
			' never assigns PK_LancamentoPOCDadosExtra, and only Update sets it.
			colvarPKLancamentoPOCDadosExtra.AutoIncrement = True
			colvarPKLancamentoPOCDadosExtra.IsNullable = False
			' This is the only column flagged as primary key and the only one declared
			' non-nullable, so its property reads a plain Integer with no NULL substitution.
			colvarPKLancamentoPOCDadosExtra.IsPrimaryKey = True
			colvarPKLancamentoPOCDadosExtra.IsForeignKey = False
			colvarPKLancamentoPOCDadosExtra.IsReadOnly = False
	        
            ' The key is added first and lands at position 0, which
            ' PK_LancamentoPOCDadosExtraColumn returns. Inserting or reordering any block below
            ' shifts the index of every later accessor.
            tblSchema.Columns.Add(colvarPKLancamentoPOCDadosExtra)
	        
	        ' MaxLength 0 is used for every non-text column; only the AnsiString columns carry a
	        ' width.
	        Dim colvarAno As New TableSchema.TableColumn(tblSchema)
			colvarAno.ColumnName = "Ano"
			colvarAno.DataType = DbType.Int32
			colvarAno.MaxLength = 0
			colvarAno.AutoIncrement = False
			' From here on every column is nullable. This is why the value properties substitute
			' 0, 1 January 1900 or Nothing on read, and why HasValue pairs exist for the numeric
			' and date ones.
			colvarAno.IsNullable = True
			colvarAno.IsPrimaryKey = False
			colvarAno.IsForeignKey = False
			colvarAno.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarAno)
	        
	        Dim colvarFKEscola As New TableSchema.TableColumn(tblSchema)
			colvarFKEscola.ColumnName = "FK_Escola"
			colvarFKEscola.DataType = DbType.Int32
			colvarFKEscola.MaxLength = 0
			colvarFKEscola.AutoIncrement = False
			colvarFKEscola.IsNullable = True
			colvarFKEscola.IsPrimaryKey = False
			' FK_Escola is declared with IsForeignKey False, so the schema records no relation for
			' it and it is handled as a plain nullable Int32.
			colvarFKEscola.IsForeignKey = False
			colvarFKEscola.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarFKEscola)
	        
	        Dim colvarNumeroLancamentoPOC As New TableSchema.TableColumn(tblSchema)
			colvarNumeroLancamentoPOC.ColumnName = "NumeroLancamentoPOC"
			colvarNumeroLancamentoPOC.DataType = DbType.Int32
			colvarNumeroLancamentoPOC.MaxLength = 0
			colvarNumeroLancamentoPOC.AutoIncrement = False
			colvarNumeroLancamentoPOC.IsNullable = True
			colvarNumeroLancamentoPOC.IsPrimaryKey = False
			colvarNumeroLancamentoPOC.IsForeignKey = False
			colvarNumeroLancamentoPOC.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNumeroLancamentoPOC)
	        
	        Dim colvarNumeroCabimento As New TableSchema.TableColumn(tblSchema)
			colvarNumeroCabimento.ColumnName = "NumeroCabimento"
			colvarNumeroCabimento.DataType = DbType.Int32
			colvarNumeroCabimento.MaxLength = 0
			colvarNumeroCabimento.AutoIncrement = False
			colvarNumeroCabimento.IsNullable = True
			colvarNumeroCabimento.IsPrimaryKey = False
			colvarNumeroCabimento.IsForeignKey = False
			colvarNumeroCabimento.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNumeroCabimento)
	        
	        Dim colvarDataCabimento As New TableSchema.TableColumn(tblSchema)
			colvarDataCabimento.ColumnName = "DataCabimento"
			' DateTime columns such as this one read back as 1 January 1900 when NULL; see the
			' DataCabimento property.
			colvarDataCabimento.DataType = DbType.DateTime
			colvarDataCabimento.MaxLength = 0
			colvarDataCabimento.AutoIncrement = False
			colvarDataCabimento.IsNullable = True
			colvarDataCabimento.IsPrimaryKey = False
			colvarDataCabimento.IsForeignKey = False
			colvarDataCabimento.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarDataCabimento)
	        
	        Dim colvarNumeroAutorizacao As New TableSchema.TableColumn(tblSchema)
			colvarNumeroAutorizacao.ColumnName = "NumeroAutorizacao"
			colvarNumeroAutorizacao.DataType = DbType.Int32
			colvarNumeroAutorizacao.MaxLength = 0
			colvarNumeroAutorizacao.AutoIncrement = False
			colvarNumeroAutorizacao.IsNullable = True
			colvarNumeroAutorizacao.IsPrimaryKey = False
			colvarNumeroAutorizacao.IsForeignKey = False
			colvarNumeroAutorizacao.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNumeroAutorizacao)
	        
	        Dim colvarDataAutorizacao As New TableSchema.TableColumn(tblSchema)
			colvarDataAutorizacao.ColumnName = "DataAutorizacao"
			colvarDataAutorizacao.DataType = DbType.DateTime
			colvarDataAutorizacao.MaxLength = 0
			colvarDataAutorizacao.AutoIncrement = False
			colvarDataAutorizacao.IsNullable = True
			colvarDataAutorizacao.IsPrimaryKey = False
			colvarDataAutorizacao.IsForeignKey = False
			colvarDataAutorizacao.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarDataAutorizacao)
	        
	        Dim colvarNumeroCompromisso As New TableSchema.TableColumn(tblSchema)
			colvarNumeroCompromisso.ColumnName = "NumeroCompromisso"
			colvarNumeroCompromisso.DataType = DbType.Int32
			colvarNumeroCompromisso.MaxLength = 0
			colvarNumeroCompromisso.AutoIncrement = False
			colvarNumeroCompromisso.IsNullable = True
			colvarNumeroCompromisso.IsPrimaryKey = False
			colvarNumeroCompromisso.IsForeignKey = False
			colvarNumeroCompromisso.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNumeroCompromisso)
	        
	        Dim colvarDataCompromisso As New TableSchema.TableColumn(tblSchema)
			colvarDataCompromisso.ColumnName = "DataCompromisso"
			colvarDataCompromisso.DataType = DbType.DateTime
			colvarDataCompromisso.MaxLength = 0
			colvarDataCompromisso.AutoIncrement = False
			colvarDataCompromisso.IsNullable = True
			colvarDataCompromisso.IsPrimaryKey = False
			colvarDataCompromisso.IsForeignKey = False
			colvarDataCompromisso.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarDataCompromisso)
	        
	        Dim colvarNumAlteracaoOrcamental As New TableSchema.TableColumn(tblSchema)
			colvarNumAlteracaoOrcamental.ColumnName = "NumAlteracaoOrcamental"
			colvarNumAlteracaoOrcamental.DataType = DbType.Int32
			colvarNumAlteracaoOrcamental.MaxLength = 0
			colvarNumAlteracaoOrcamental.AutoIncrement = False
			colvarNumAlteracaoOrcamental.IsNullable = True
			colvarNumAlteracaoOrcamental.IsPrimaryKey = False
			colvarNumAlteracaoOrcamental.IsForeignKey = False
			colvarNumAlteracaoOrcamental.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNumAlteracaoOrcamental)
	        
	        Dim colvarNExp As New TableSchema.TableColumn(tblSchema)
			colvarNExp.ColumnName = "NExp"
			' AnsiString declares non-Unicode text. The properties for these columns are plain
			' Strings with no HasValue pair.
			colvarNExp.DataType = DbType.AnsiString
			' Width 50 is shared by NExp, NCab, NComp, NProc, NFat, DataFatura, NIFFornecedor and
			' NacionalidadeFornecedor. CreatedBy, ModifiedBy and DeletedBy use 250.
			colvarNExp.MaxLength = 50
			colvarNExp.AutoIncrement = False
			colvarNExp.IsNullable = True
			colvarNExp.IsPrimaryKey = False
			colvarNExp.IsForeignKey = False
			colvarNExp.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNExp)
	        
	        Dim colvarNCab As New TableSchema.TableColumn(tblSchema)
			colvarNCab.ColumnName = "NCab"
			colvarNCab.DataType = DbType.AnsiString
			colvarNCab.MaxLength = 50
			colvarNCab.AutoIncrement = False
			colvarNCab.IsNullable = True
			colvarNCab.IsPrimaryKey = False
			colvarNCab.IsForeignKey = False
			colvarNCab.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNCab)
	        
	        Dim colvarNComp As New TableSchema.TableColumn(tblSchema)
			colvarNComp.ColumnName = "NComp"
			colvarNComp.DataType = DbType.AnsiString
			colvarNComp.MaxLength = 50
			colvarNComp.AutoIncrement = False
			colvarNComp.IsNullable = True
			colvarNComp.IsPrimaryKey = False
			colvarNComp.IsForeignKey = False
			colvarNComp.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNComp)
	        
	        Dim colvarNProc As New TableSchema.TableColumn(tblSchema)
			colvarNProc.ColumnName = "NProc"
			colvarNProc.DataType = DbType.AnsiString
			colvarNProc.MaxLength = 50
			colvarNProc.AutoIncrement = False
			colvarNProc.IsNullable = True
			colvarNProc.IsPrimaryKey = False
			colvarNProc.IsForeignKey = False
			colvarNProc.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNProc)
	        
	        Dim colvarMntDoc As New TableSchema.TableColumn(tblSchema)
			colvarMntDoc.ColumnName = "MntDoc"
			' Double columns (MntDoc and ValorRDF) read back as 0 when NULL, the same way the
			' Int32 columns do.
			colvarMntDoc.DataType = DbType.Double
			colvarMntDoc.MaxLength = 0
			colvarMntDoc.AutoIncrement = False
			colvarMntDoc.IsNullable = True
			colvarMntDoc.IsPrimaryKey = False
			colvarMntDoc.IsForeignKey = False
			colvarMntDoc.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarMntDoc)
	        
	        Dim colvarNFat As New TableSchema.TableColumn(tblSchema)
			colvarNFat.ColumnName = "NFat"
			colvarNFat.DataType = DbType.AnsiString
			colvarNFat.MaxLength = 50
			colvarNFat.AutoIncrement = False
			colvarNFat.IsNullable = True
			colvarNFat.IsPrimaryKey = False
			colvarNFat.IsForeignKey = False
			colvarNFat.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNFat)
	        
	        Dim colvarDataFatura As New TableSchema.TableColumn(tblSchema)
			colvarDataFatura.ColumnName = "DataFatura"
			' DataFatura is declared as text, not DateTime, so its property is a String and no
			' date conversion or 1900 substitution applies to it.
			colvarDataFatura.DataType = DbType.AnsiString
			colvarDataFatura.MaxLength = 50
			colvarDataFatura.AutoIncrement = False
			colvarDataFatura.IsNullable = True
			colvarDataFatura.IsPrimaryKey = False
			colvarDataFatura.IsForeignKey = False
			colvarDataFatura.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarDataFatura)
	        
	        Dim colvarNIFFornecedor As New TableSchema.TableColumn(tblSchema)
			colvarNIFFornecedor.ColumnName = "NIFFornecedor"
			colvarNIFFornecedor.DataType = DbType.AnsiString
			colvarNIFFornecedor.MaxLength = 50
			colvarNIFFornecedor.AutoIncrement = False
			colvarNIFFornecedor.IsNullable = True
			colvarNIFFornecedor.IsPrimaryKey = False
			colvarNIFFornecedor.IsForeignKey = False
			colvarNIFFornecedor.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNIFFornecedor)
	        
	        Dim colvarNacionalidadeFornecedor As New TableSchema.TableColumn(tblSchema)
			colvarNacionalidadeFornecedor.ColumnName = "NacionalidadeFornecedor"
			colvarNacionalidadeFornecedor.DataType = DbType.AnsiString
			colvarNacionalidadeFornecedor.MaxLength = 50
			colvarNacionalidadeFornecedor.AutoIncrement = False
			colvarNacionalidadeFornecedor.IsNullable = True
			colvarNacionalidadeFornecedor.IsPrimaryKey = False
			colvarNacionalidadeFornecedor.IsForeignKey = False
			colvarNacionalidadeFornecedor.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarNacionalidadeFornecedor)
	        
	        Dim colvarValorRDF As New TableSchema.TableColumn(tblSchema)
			colvarValorRDF.ColumnName = "ValorRDF"
			' ValorRDF is the last business column; the six columns after it hold creation,
			' modification and deletion stamps.
			colvarValorRDF.DataType = DbType.Double
			colvarValorRDF.MaxLength = 0
			colvarValorRDF.AutoIncrement = False
			colvarValorRDF.IsNullable = True
			colvarValorRDF.IsPrimaryKey = False
			colvarValorRDF.IsForeignKey = False
			colvarValorRDF.IsReadOnly = False
	        
            tblSchema.Columns.Add(colvarValorRDF)
	        
	        Dim colvarCreatedOn As New TableSchema.TableColumn(tblSchema)
			colvarCreatedOn.ColumnName = "CreatedOn"
			' The stamp columns are ordinary nullable columns in this schema. Insert and Update
			' write whatever values the caller passes for all six of them.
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
			' The three user-name columns are wider than the other text columns, at 250 instead of
			' 50.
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
	        
	        'Add this schema to the provider. So we can query it later            
	        BaseSchema = tblSchema
	        ' Registers the finished table under its own name so later queries can resolve it. The
	        ' provider name here must match the one given to DataService.GetInstance when the
	        ' table was created, or the schema and its queries would refer to different providers.
	        DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOCDadosExtra_2024",tblSchema)
		End If
    End Sub	
	
	''' <summary>
	''' Uses Schema rather than BaseSchema, so the table is built and registered before the Query is
	''' created even if no instance exists yet.
	''' </summary>
	Public Shared Function CreateQuery() As Query
		Return New Query(Schema)
	End Function
#End Region

#Region "Props"
	''' <summary>
	''' Gets or sets the PK_LancamentoPOCDadosExtra column value
	''' </summary>
	<XmlAttribute("PK_LancamentoPOCDadosExtra")>  
	Public Property PK_LancamentoPOCDadosExtra() As Integer 
		Get
			' The key is read with no NULL handling because its column is the one non-nullable
			' column in the schema.
			Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOCDadosExtra)
		End Get
		Set(ByVal value As Integer)
        ' Update assigns the key through this setter before it clears IsNew and saves.
        SetColumnValue(Columns.PK_LancamentoPOCDadosExtra, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the Ano column value
	''' </summary>
	<XmlAttribute("Ano")>  
	Public Property Ano() As Integer 
		Get
			' A NULL Ano reads as 0, so 0 cannot be told apart from NULL here. For example, a
			' stored NULL gives 0 with AnoHasValue False, while a stored 0 gives 0 with
			' AnoHasValue True.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        ' This setter always stores a value, never NULL. The only way to clear the column is
        ' AnoHasValue = False.
        SetColumnValue(Columns.Ano, value)
      End Set
	End Property

	''' <summary>
	''' XmlIgnore keeps every HasValue flag out of XML serialization. A serialized row therefore
	''' carries only the substituted values, and a NULL Ano is written as 0.
	''' </summary>
	<XmlIgnore()> _
	Public Property AnoHasValue() As Boolean
	  Get
      ' Reads the raw nullable value, so this is the only reliable NULL test for Ano.
      If GetColumnValue(Of Integer?)(Columns.Ano).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' Setting False writes Nothing. Setting True fills in 0 only when the column is currently
      ' NULL and keeps any existing value. For example, Ano 2024 stays 2024, while NULL becomes 0.
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.Ano)
      If Not value Then
			SetColumnValue(Columns.Ano, Nothing)
      ElseIf value And Not val.HasValue Then
			' Because of the HasValue check, setting the flag to True twice does not overwrite a
			' real year with 0.
			SetColumnValue(Columns.Ano, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the FK_Escola column value
	''' </summary>
	<XmlAttribute("FK_Escola")>  
	Public Property FK_Escola() As Integer 
		Get
			' Uses the same NULL-to-0 rule as Ano, so a FK_Escola of 0 may mean the column is
			' NULL; check FK_EscolaHasValue.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.FK_Escola, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property FK_EscolaHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.FK_Escola).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' Works like AnoHasValue: False clears FK_Escola to NULL, and True sets 0 only when it was
      ' NULL.
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
      If Not value Then
			SetColumnValue(Columns.FK_Escola, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.FK_Escola, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NumeroLancamentoPOC column value
	''' </summary>
	<XmlAttribute("NumeroLancamentoPOC")>  
	Public Property NumeroLancamentoPOC() As Integer 
		Get
			' NumeroLancamentoPOC follows the same NULL-to-0 substitution as the other Int32
			' columns.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.NumeroLancamentoPOC, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property NumeroLancamentoPOCHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' Setting True leaves an existing NumeroLancamentoPOC untouched and turns a NULL into 0.
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamentoPOC)
      If Not value Then
			SetColumnValue(Columns.NumeroLancamentoPOC, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.NumeroLancamentoPOC, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NumeroCabimento column value
	''' </summary>
	<XmlAttribute("NumeroCabimento")>  
	Public Property NumeroCabimento() As Integer 
		Get
			' A NULL NumeroCabimento reads as 0.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.NumeroCabimento, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property NumeroCabimentoHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.NumeroCabimento).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCabimento)
      If Not value Then
			SetColumnValue(Columns.NumeroCabimento, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.NumeroCabimento, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the DataCabimento column value
	''' </summary>
	<XmlAttribute("DataCabimento")>  
	Public Property DataCabimento() As DateTime 
		Get
			' A NULL date reads as 1 January 1900. DataCabimentoHasValue = True on a NULL column
			' stores that same date, so after doing so the getter returns the same value it
			' returned before, but the column is no longer NULL.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCabimento)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        ' Always stores the given DateTime. A DateTime default value (year 1) is stored as year 1,
        ' not NULL.
        SetColumnValue(Columns.DataCabimento, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property DataCabimentoHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCabimento).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCabimento)
      If Not value Then
			SetColumnValue(Columns.DataCabimento, Nothing)
      ElseIf value And Not val.HasValue Then
			' 1900-01-01 is written here so that the placeholder matches what the getter shows for
			' NULL.
			SetColumnValue(Columns.DataCabimento, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NumeroAutorizacao column value
	''' </summary>
	<XmlAttribute("NumeroAutorizacao")>  
	Public Property NumeroAutorizacao() As Integer 
		Get
			' A NULL NumeroAutorizacao reads as 0.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.NumeroAutorizacao, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property NumeroAutorizacaoHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroAutorizacao)
      If Not value Then
			SetColumnValue(Columns.NumeroAutorizacao, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.NumeroAutorizacao, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the DataAutorizacao column value
	''' </summary>
	<XmlAttribute("DataAutorizacao")>  
	Public Property DataAutorizacao() As DateTime 
		Get
			' A NULL DataAutorizacao reads as 1 January 1900, like the other DateTime columns.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataAutorizacao)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        SetColumnValue(Columns.DataAutorizacao, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property DataAutorizacaoHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataAutorizacao).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' False clears DataAutorizacao to NULL. True sets 1900-01-01 only when it is currently NULL.
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataAutorizacao)
      If Not value Then
			SetColumnValue(Columns.DataAutorizacao, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.DataAutorizacao, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NumeroCompromisso column value
	''' </summary>
	<XmlAttribute("NumeroCompromisso")>  
	Public Property NumeroCompromisso() As Integer 
		Get
			' A NULL NumeroCompromisso reads as 0.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.NumeroCompromisso, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property NumeroCompromissoHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.NumeroCompromisso).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroCompromisso)
      If Not value Then
			SetColumnValue(Columns.NumeroCompromisso, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.NumeroCompromisso, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the DataCompromisso column value
	''' </summary>
	<XmlAttribute("DataCompromisso")>  
	Public Property DataCompromisso() As DateTime 
		Get
			' A NULL DataCompromisso reads as 1 January 1900.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCompromisso)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        SetColumnValue(Columns.DataCompromisso, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property DataCompromissoHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCompromisso).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' Same rule as the other date flags: a real date is kept, and NULL becomes 1900-01-01.
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DataCompromisso)
      If Not value Then
			SetColumnValue(Columns.DataCompromisso, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.DataCompromisso, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NumAlteracaoOrcamental column value
	''' </summary>
	<XmlAttribute("NumAlteracaoOrcamental")>  
	Public Property NumAlteracaoOrcamental() As Integer 
		Get
			' A NULL NumAlteracaoOrcamental reads as 0.
			Dim a As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Integer)
        SetColumnValue(Columns.NumAlteracaoOrcamental, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property NumAlteracaoOrcamentalHasValue() As Boolean
	  Get
      If GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' False clears NumAlteracaoOrcamental to NULL. True sets 0 only when it was NULL.
      Dim val As Integer? = GetColumnValue(Of Integer?)(Columns.NumAlteracaoOrcamental)
      If Not value Then
			SetColumnValue(Columns.NumAlteracaoOrcamental, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.NumAlteracaoOrcamental, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NExp column value
	''' </summary>
	<XmlAttribute("NExp")>  
	Public Property NExp() As String 
		Get
			' Text columns are returned as stored with no substitution, so a NULL NExp comes back
			' as Nothing rather than an empty string.
			Return GetColumnValue(Of String)(Columns.NExp)
		End Get
		Set(ByVal value As String)
        ' Passing Nothing leaves the column without a value; text columns need no HasValue pair
        ' for that.
        SetColumnValue(Columns.NExp, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the NCab column value
	''' </summary>
	<XmlAttribute("NCab")>  
	Public Property NCab() As String 
		Get
			Return GetColumnValue(Of String)(Columns.NCab)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NCab, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the NComp column value
	''' </summary>
	<XmlAttribute("NComp")>  
	Public Property NComp() As String 
		Get
			Return GetColumnValue(Of String)(Columns.NComp)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NComp, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the NProc column value
	''' </summary>
	<XmlAttribute("NProc")>  
	Public Property NProc() As String 
		Get
			Return GetColumnValue(Of String)(Columns.NProc)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NProc, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the MntDoc column value
	''' </summary>
	<XmlAttribute("MntDoc")>  
	Public Property MntDoc() As Double 
		Get
			' A NULL MntDoc reads as 0.0, so a zero amount and a missing amount look the same
			' here; check MntDocHasValue.
			Dim a As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Double)
        SetColumnValue(Columns.MntDoc, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property MntDocHasValue() As Boolean
	  Get
      If GetColumnValue(Of Double?)(Columns.MntDoc).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' False clears MntDoc to NULL. True writes 0 only when MntDoc is NULL, so a stored amount
      ' such as 125.5 is kept.
      Dim val As Double? = GetColumnValue(Of Double?)(Columns.MntDoc)
      If Not value Then
			SetColumnValue(Columns.MntDoc, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.MntDoc, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the NFat column value
	''' </summary>
	<XmlAttribute("NFat")>  
	Public Property NFat() As String 
		Get
			Return GetColumnValue(Of String)(Columns.NFat)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NFat, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the DataFatura column value
	''' </summary>
	<XmlAttribute("DataFatura")>  
	Public Property DataFatura() As String 
		Get
			' DataFatura is returned exactly as its stored text. Any date parsing or formatting is
			' left to callers.
			Return GetColumnValue(Of String)(Columns.DataFatura)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.DataFatura, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the NIFFornecedor column value
	''' </summary>
	<XmlAttribute("NIFFornecedor")>  
	Public Property NIFFornecedor() As String 
		Get
			' Returns Nothing when NIFFornecedor is NULL.
			Return GetColumnValue(Of String)(Columns.NIFFornecedor)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NIFFornecedor, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the NacionalidadeFornecedor column value
	''' </summary>
	<XmlAttribute("NacionalidadeFornecedor")>  
	Public Property NacionalidadeFornecedor() As String 
		Get
			Return GetColumnValue(Of String)(Columns.NacionalidadeFornecedor)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.NacionalidadeFornecedor, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the ValorRDF column value
	''' </summary>
	<XmlAttribute("ValorRDF")>  
	Public Property ValorRDF() As Double 
		Get
			' A NULL ValorRDF reads as 0.0.
			Dim a As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
			If Not a.HasValue Then
				Return 0
			Else
				Return a.Value
			End If
		End Get
		Set(ByVal value As Double)
        SetColumnValue(Columns.ValorRDF, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property ValorRDFHasValue() As Boolean
	  Get
      If GetColumnValue(Of Double?)(Columns.ValorRDF).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' Works like MntDocHasValue: an existing ValorRDF is kept, and NULL becomes 0.
      Dim val As Double? = GetColumnValue(Of Double?)(Columns.ValorRDF)
      If Not value Then
			SetColumnValue(Columns.ValorRDF, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.ValorRDF, 0)
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the CreatedOn column value
	''' </summary>
	<XmlAttribute("CreatedOn")>  
	Public Property CreatedOn() As DateTime 
		Get
			' A NULL CreatedOn reads as 1 January 1900, which is also what an XML-serialized row
			' shows for it.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        SetColumnValue(Columns.CreatedOn, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property CreatedOnHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' False clears CreatedOn. True sets 1900-01-01 only when CreatedOn is NULL.
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.CreatedOn)
      If Not value Then
			SetColumnValue(Columns.CreatedOn, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the CreatedBy column value
	''' </summary>
	<XmlAttribute("CreatedBy")>  
	Public Property CreatedBy() As String 
		Get
			' Returns Nothing when CreatedBy is NULL.
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.CreatedBy, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the ModifiedOn column value
	''' </summary>
	<XmlAttribute("ModifiedOn")>  
	Public Property ModifiedOn() As DateTime 
		Get
			' A NULL ModifiedOn reads as 1 January 1900.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        SetColumnValue(Columns.ModifiedOn, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property ModifiedOnHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.ModifiedOn)
      If Not value Then
			SetColumnValue(Columns.ModifiedOn, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the ModifiedBy column value
	''' </summary>
	<XmlAttribute("ModifiedBy")>  
	Public Property ModifiedBy() As String 
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.ModifiedBy, value)
      End Set
	End Property

	''' <summary>
	''' Gets or sets the DeletedOn column value
	''' </summary>
	<XmlAttribute("DeletedOn")>  
	Public Property DeletedOn() As DateTime 
		Get
			' A NULL DeletedOn reads as 1 January 1900, so code that tests for a deletion stamp
			' should use DeletedOnHasValue rather than compare dates.
			Dim b As System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
			If Not b.HasValue Then
				Return New DateTime(1900,1,1)
			Else
				Return b.Value
			End If
		End Get
		Set(ByVal value As DateTime)
        SetColumnValue(Columns.DeletedOn, value)
      End Set
	End Property

	<XmlIgnore()> _
	Public Property DeletedOnHasValue() As Boolean
	  Get
      If GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn).HasValue Then
        Return True
      Else
        Return False
      End If
    End Get
    Set(ByVal value As Boolean)
      ' False clears DeletedOn to NULL. True sets 1900-01-01 only when it is NULL.
      Dim val as System.Nullable(Of DateTime) = GetColumnValue(Of System.Nullable(Of DateTime))(Columns.DeletedOn)
      If Not value Then
			SetColumnValue(Columns.DeletedOn, Nothing)
      ElseIf value And Not val.HasValue Then
			SetColumnValue(Columns.DeletedOn, New DateTime(1900,1,1))
      End If
    End Set
  End Property

	''' <summary>
	''' Gets or sets the DeletedBy column value
	''' </summary>
	<XmlAttribute("DeletedBy")>  
	Public Property DeletedBy() As String 
		Get
			' Returns Nothing when DeletedBy is NULL.
			Return GetColumnValue(Of String)(Columns.DeletedBy)
		End Get
		Set(ByVal value As String)
        SetColumnValue(Columns.DeletedBy, value)
      End Set
	End Property

#End Region
 
 #Region "Utilities Methods"
    ''' <summary>
    ''' Saves a new row from one value per column, except the auto-increment key. Every parameter is
    ''' non-nullable, so numeric columns get the passed number, for example 0, and date columns get
    ''' the passed DateTime rather than NULL. To leave such a column NULL, build an instance and use
    ''' its HasValue properties instead.
    ''' </summary>
    Public Shared Sub Insert(ByVal varAno As Integer, _
    ByVal varFK_Escola As Integer, _
    ByVal varNumeroLancamentoPOC As Integer, _
    ByVal varNumeroCabimento As Integer, _
    ByVal varDataCabimento As DateTime, _
    ByVal varNumeroAutorizacao As Integer, _
    ByVal varDataAutorizacao As DateTime, _
    ByVal varNumeroCompromisso As Integer, _
    ByVal varDataCompromisso As DateTime, _
    ByVal varNumAlteracaoOrcamental As Integer, _
    ByVal varNExp As String, _
    ByVal varNCab As String, _
    ByVal varNComp As String, _
    ByVal varNProc As String, _
    ByVal varMntDoc As Double, _
    ByVal varNFat As String, _
    ByVal varDataFatura As String, _
    ByVal varNIFFornecedor As String, _
    ByVal varNacionalidadeFornecedor As String, _
    ByVal varValorRDF As Double, _
    ByVal varCreatedOn As DateTime, _
    ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, _
    ByVal varModifiedBy As String, _
    ByVal varDeletedOn As DateTime, _
    ByVal varDeletedBy As String)
        ' The parameterless constructor applies defaults and marks the row new, so the Save below
        ' inserts it.
        Dim item As New M_LancamentoPOCDadosExtra_2024()
		
		' Every non-key column is assigned, so any default set by the constructor is replaced by
		' the caller's value.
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
		' The stamp columns take exactly the caller's values, including DeletedOn and DeletedBy
		' for a row that is being created.
		item.CreatedOn = varCreatedOn
		item.CreatedBy = varCreatedBy
		item.ModifiedOn = varModifiedOn
		item.ModifiedBy = varModifiedBy
		item.DeletedOn = varDeletedOn
		item.DeletedBy = varDeletedBy
    
	    ' HttpContext.Current is Nothing outside an ASP.NET request. In that case the thread's
	    ' current principal supplies the user name passed to Save.
	    If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
	
    ''' <summary>
    ''' Overwrites an existing row by key without loading it first. All 26 non-key columns take the
    ''' passed values, so callers must resupply CreatedOn and CreatedBy to keep them.
    ''' </summary>
    Public Shared Sub Update(ByVal varPK_LancamentoPOCDadosExtra As Integer, _
    ByVal varAno As Integer, _
    ByVal varFK_Escola As Integer, _
    ByVal varNumeroLancamentoPOC As Integer, _
    ByVal varNumeroCabimento As Integer, _
    ByVal varDataCabimento As DateTime, _
    ByVal varNumeroAutorizacao As Integer, _
    ByVal varDataAutorizacao As DateTime, _
    ByVal varNumeroCompromisso As Integer, _
    ByVal varDataCompromisso As DateTime, _
    ByVal varNumAlteracaoOrcamental As Integer, _
    ByVal varNExp As String, _
    ByVal varNCab As String, _
    ByVal varNComp As String, _
    ByVal varNProc As String, _
    ByVal varMntDoc As Double, _
    ByVal varNFat As String, _
    ByVal varDataFatura As String, _
    ByVal varNIFFornecedor As String, _
    ByVal varNacionalidadeFornecedor As String, _
    ByVal varValorRDF As Double, _
    ByVal varCreatedOn As DateTime, _
    ByVal varCreatedBy As String, _
    ByVal varModifiedOn As DateTime, _
    ByVal varModifiedBy As String, _
    ByVal varDeletedOn As DateTime, _
    ByVal varDeletedBy As String)
        ' Starts from a fresh object that the constructor marks as new; IsNew is cleared further
        ' down so that Save does not insert it.
        Dim item As New M_LancamentoPOCDadosExtra_2024()
        ' The key decides which row the save targets. Passing a key that matches no row leaves the
        ' table unchanged by this row.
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
	    ' Clearing IsNew after the assignments makes Save treat the object as an existing row with
	    ' the given key. Without this, Save would insert a new row.
	    item.IsNew = False
	
	    ' Chooses the user name the same way as Insert: the web request user when there is one,
	    ' otherwise the thread principal.
	    If System.Web.HttpContext.Current IsNot Nothing Then
            item.Save(System.Web.HttpContext.Current.User.Identity.Name)
        Else
            item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
        End If
    End Sub
#End Region
	
#Region "Columns Struct"
	''' <summary>
	''' Returns the schema column by position rather than by name, going through Schema so the table
	''' is built on first use. Index 0 is the key because it is the first column added.
	''' </summary>
	Public Shared ReadOnly Property PK_LancamentoPOCDadosExtraColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(0)
		End Get
		End Property

		Public Shared ReadOnly Property AnoColumn() As TableSchema.TableColumn
		Get
			' Index 1 is Ano, the second column added in GetTableSchema.
			Return Schema.Columns(1)
		End Get
		End Property

		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
		End Property

		Public Shared ReadOnly Property NumeroLancamentoPOCColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
		End Property

		Public Shared ReadOnly Property NumeroCabimentoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
		End Property

		''' <summary>
		''' Index 5 is DataCabimento. Each index must move if a column is added before it in
		''' GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property DataCabimentoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
		End Property

		Public Shared ReadOnly Property NumeroAutorizacaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
		End Property

		Public Shared ReadOnly Property DataAutorizacaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
		End Property

		Public Shared ReadOnly Property NumeroCompromissoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
		End Property

		Public Shared ReadOnly Property DataCompromissoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
		End Property

		Public Shared ReadOnly Property NumAlteracaoOrcamentalColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
		End Property

		''' <summary>
		''' Index 11 is NExp, the first of the text columns.
		''' </summary>
		Public Shared ReadOnly Property NExpColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
		End Property

		Public Shared ReadOnly Property NCabColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(12)
		End Get
		End Property

		Public Shared ReadOnly Property NCompColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(13)
		End Get
		End Property

		Public Shared ReadOnly Property NProcColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(14)
		End Get
		End Property

		''' <summary>
		''' Index 15 is MntDoc, which sits between NProc and NFat in the build order.
		''' </summary>
		Public Shared ReadOnly Property MntDocColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(15)
		End Get
		End Property

		Public Shared ReadOnly Property NFatColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(16)
		End Get
		End Property

		''' <summary>
		''' Index 17 returns DataFatura, a text column despite its name.
		''' </summary>
		Public Shared ReadOnly Property DataFaturaColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(17)
		End Get
		End Property

		Public Shared ReadOnly Property NIFFornecedorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(18)
		End Get
		End Property

		Public Shared ReadOnly Property NacionalidadeFornecedorColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(19)
		End Get
		End Property

		Public Shared ReadOnly Property ValorRDFColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(20)
		End Get
		End Property

		''' <summary>
		''' Index 21 is CreatedOn, the first stamp column.
		''' </summary>
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(21)
		End Get
		End Property

		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(22)
		End Get
		End Property

		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(23)
		End Get
		End Property

		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(24)
		End Get
		End Property

		Public Shared ReadOnly Property DeletedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(25)
		End Get
		End Property

		Public Shared ReadOnly Property DeletedByColumn() As TableSchema.TableColumn
		Get
			' Index 26 is DeletedBy, the last of the 27 columns; an index of 27 or more would fall
			' outside the collection.
			Return Schema.Columns(26)
		End Get
		End Property


#End Region

#Region "Columns Struct"
	''' <summary>
	''' Holds the column names as shared strings. The properties pass these to GetColumnValue and
	''' SetColumnValue, so each must equal the ColumnName set for it in GetTableSchema.
	''' </summary>
	Public Structure Columns
		
		 ''' <summary>
		 ''' Visual Basic requires a Structure to declare at least one instance field. This field
		 ''' meets that rule, since every name below is Shared.
		 ''' </summary>
		 Dim x As Integer
		''' <summary>
		''' Besides feeding the properties, these names can be passed to the column/value
		''' constructor to load a row by any column.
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
