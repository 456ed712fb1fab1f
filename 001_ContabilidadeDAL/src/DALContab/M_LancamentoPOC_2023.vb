Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_LancamentoPOC_2023 table.
	''' </summary>
	<Serializable()> _
	Public Class M_LancamentoPOC_2023
        Inherits ActiveRecord(Of M_LancamentoPOC_2023)


#Region "Default Settings"
		''' <summary>
		''' Starts a new, unsaved record with the class-side defaults. MarkNew makes the first Save
		''' an insert.
		''' </summary>
		Sub New()
		  SetSQLProps()
		  ' InitSetDefaults is shared by the default, key and column constructors. Only the
		  ' Boolean constructor skips it, and that constructor may call ForceDefaults instead.
		  InitSetDefaults()
		  MarkNew()
		End Sub
		
		''' <summary>
		''' With True, defaults come from the database through ForceDefaults instead of SetDefaults.
		''' With False, no defaults are applied at all. In both cases the record is marked new, so
		''' Save inserts.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
		
		''' <summary>
		''' This is private and is called only from the three constructors above that want
		''' class-side defaults. It adds no logic of its own beyond forwarding to SetDefaults, so
		''' any change to how defaults are applied belongs in SetDefaults, not here.
		''' </summary>
		Private Sub InitSetDefaults()
		SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the row with this primary key. Unlike the default constructor it does not call
		''' MarkNew, so whether Save updates or inserts depends on the state LoadByKey leaves.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			' keyID is typed Object, but the key column is declared Int32 in GetTableSchema, so an
			' Integer such as 15 is the value that matches it. The defaults from the line above
			' are already in place when the load runs, so columns the load fills replace them.
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads by any column. Pass a Columns constant as columnName so the name matches the
		''' schema exactly.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
	  		SetSQLProps()
	  		InitSetDefaults()
	  		' columnValue is typed Object and should match the DbType declared for that column in
	  		' GetTableSchema. For example, pass an Integer for FK_Escola, a String for ContaPOC or
	  		' a DateTime for DataLancamento.
	  		LoadByParam(columnName, columnValue)
		End Sub
		
		''' <summary>
		''' Every constructor calls this first, because loading, defaults and column access all read
		''' the schema. The schema is Shared, so all instances use the one built here.
		''' </summary>
		Protected Shared Sub SetSQLProps()
            ' This is a Protected Shared one-line forwarder. It lets the Schema getter and derived
            ' classes start the build while GetTableSchema itself stays Private.
            GetTableSchema()
        End Sub
#End Region

#Region "Schema Accessor"
        ''' <summary>
        ''' This is Public, Shared and read-only. The Shared column accessors, CreateQuery and
        ''' outside code all receive the single TableSchema.Table that GetTableSchema stores in
        ''' BaseSchema, never a copy per instance.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                ' The first access to Schema builds it. So the Shared column accessors and
                ' CreateQuery work before any instance exists.
                If BaseSchema Is Nothing Then
                    ' Building the schema also registers it with the provider at the end of
                    ' GetTableSchema. The first read of Schema therefore has that registration as
                    ' a side effect, even when no record is ever created.
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
		
		''' <summary>
		''' Declares 39 columns in all: 27 Int32 including the key, 6 AnsiString, 3 DateTime, 2
		''' Double and 1 Boolean. The key is the only column that is non-nullable and the only one
		''' that is AutoIncrement. No column is marked read-only or foreign key. The provider name
		''' SubSonicProviderContabilidade appears twice, once when the table is constructed and once
		''' at registration. Changing one without the other would leave the schema bound to one
		''' provider but registered with another.
		''' </summary>
		Private Shared Sub GetTableSchema()
		    ' Builds the schema only once; later calls skip straight past this block. The column
		    ' order set here fixes the indexes used by the Shared Columns accessors.
		    If Not IsSchemaInitialized Then
		    	'Schema declaration
		    	Dim schemaTable As New TableSchema.Table("M_LancamentoPOC_2023", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The collection starts empty before any Add. Each TableColumn below is also
				' constructed with schemaTable as its owner, so every column object belongs to
				' this one table object.
				schemaTable.Columns = New TableSchema.TableColumnCollection()
				' SchemaName dbo is kept alongside the table name, so the table is identified as
				' dbo together with M_LancamentoPOC_2023, not by its bare name alone.
				schemaTable.SchemaName = "dbo"
				'columns
				
				Dim colvarPK_LancamentoPOC As New TableSchema.TableColumn(schemaTable)
				colvarPK_LancamentoPOC.ColumnName = "PK_LancamentoPOC"
				colvarPK_LancamentoPOC.DataType = DbType.Int32
				' MaxLength 0 is used for every column that has no text length. Only the six
				' AnsiString columns carry a nonzero MaxLength: 50, 255, 100, 50, 250 and 250, in
				' the order they are added.
				colvarPK_LancamentoPOC.MaxLength = 0
				' The database assigns this key on insert, so Insert never sets it. Update must
				' receive an existing key, or it targets no row.
				colvarPK_LancamentoPOC.AutoIncrement = True
				' The key is the only column declared non-nullable. All 38 others allow NULL,
				' which is why each value-type property below has a HasValue companion and each
				' String property reads a NULL as Nothing.
				colvarPK_LancamentoPOC.IsNullable = False
				colvarPK_LancamentoPOC.IsPrimaryKey = True
				colvarPK_LancamentoPOC.IsForeignKey = False
				' IsReadOnly is False even on this identity key, so PK_LancamentoPOC keeps a
				' public setter. Update depends on that setter to choose the row it overwrites.
				colvarPK_LancamentoPOC.IsReadOnly = False
				' The order of these Add calls fixes the indexes used by the Shared Columns
				' accessors. PK_LancamentoPOC must stay first (index 0). New columns belong at the
				' end unless every later accessor index is moved with them.
				schemaTable.Columns.Add(colvarPK_LancamentoPOC)
				
				Dim colvarFK_Encargo As New TableSchema.TableColumn(schemaTable)
				colvarFK_Encargo.ColumnName = "FK_Encargo"
				colvarFK_Encargo.DataType = DbType.Int32
				colvarFK_Encargo.MaxLength = 0
				colvarFK_Encargo.AutoIncrement = False
				colvarFK_Encargo.IsNullable = True
				colvarFK_Encargo.IsPrimaryKey = False
				' IsForeignKey is False here and on every FK_ and Fk_ column below. This schema
				' records no relation to any other table, and the value is kept as a plain Int32
				' with no check against another table.
				colvarFK_Encargo.IsForeignKey = False
				colvarFK_Encargo.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_Encargo)
				
				Dim colvarDataLancamento As New TableSchema.TableColumn(schemaTable)
				colvarDataLancamento.ColumnName = "DataLancamento"
				' DbType.DateTime keeps a time of day as well as the date. An equality test
				' against a date-only value fails for any row whose stored time part is not
				' midnight, so strip the time or compare by range.
				colvarDataLancamento.DataType = DbType.DateTime
				colvarDataLancamento.MaxLength = 0
				colvarDataLancamento.AutoIncrement = False
				colvarDataLancamento.IsNullable = True
				colvarDataLancamento.IsPrimaryKey = False
				colvarDataLancamento.IsForeignKey = False
				colvarDataLancamento.IsReadOnly = False
				schemaTable.Columns.Add(colvarDataLancamento)
				
				Dim colvarCodigoTipoLancamento As New TableSchema.TableColumn(schemaTable)
				colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
				' AnsiString is a non-Unicode string type, so characters outside the database code
				' page may not survive a round trip. MaxLength is 50.
				colvarCodigoTipoLancamento.DataType = DbType.AnsiString
				colvarCodigoTipoLancamento.MaxLength = 50
				colvarCodigoTipoLancamento.AutoIncrement = False
				colvarCodigoTipoLancamento.IsNullable = True
				colvarCodigoTipoLancamento.IsPrimaryKey = False
				colvarCodigoTipoLancamento.IsForeignKey = False
				colvarCodigoTipoLancamento.IsReadOnly = False
				schemaTable.Columns.Add(colvarCodigoTipoLancamento)
				
				Dim colvarNumeroLancamento As New TableSchema.TableColumn(schemaTable)
				colvarNumeroLancamento.ColumnName = "NumeroLancamento"
				' This is a plain nullable Int32 with no key or uniqueness flag in this schema. As
				' far as this class is concerned, two rows may hold the same NumeroLancamento.
				colvarNumeroLancamento.DataType = DbType.Int32
				colvarNumeroLancamento.MaxLength = 0
				colvarNumeroLancamento.AutoIncrement = False
				colvarNumeroLancamento.IsNullable = True
				colvarNumeroLancamento.IsPrimaryKey = False
				colvarNumeroLancamento.IsForeignKey = False
				colvarNumeroLancamento.IsReadOnly = False
				schemaTable.Columns.Add(colvarNumeroLancamento)
				
				Dim colvarDescricaoLancamento As New TableSchema.TableColumn(schemaTable)
				colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
				colvarDescricaoLancamento.DataType = DbType.AnsiString
				' Non-Unicode description with MaxLength 255. Text longer than that does not fit
				' the declared length.
				colvarDescricaoLancamento.MaxLength = 255
				colvarDescricaoLancamento.AutoIncrement = False
				colvarDescricaoLancamento.IsNullable = True
				colvarDescricaoLancamento.IsPrimaryKey = False
				colvarDescricaoLancamento.IsForeignKey = False
				colvarDescricaoLancamento.IsReadOnly = False
				schemaTable.Columns.Add(colvarDescricaoLancamento)
				
				Dim colvarContaPOC As New TableSchema.TableColumn(schemaTable)
				colvarContaPOC.ColumnName = "ContaPOC"
				colvarContaPOC.DataType = DbType.AnsiString
				' The account code is stored as non-Unicode text with MaxLength 100, not as a
				' number. Comparisons and ordering on it are textual, so "10" sorts before "9".
				colvarContaPOC.MaxLength = 100
				colvarContaPOC.AutoIncrement = False
				colvarContaPOC.IsNullable = True
				colvarContaPOC.IsPrimaryKey = False
				colvarContaPOC.IsForeignKey = False
				colvarContaPOC.IsReadOnly = False
				schemaTable.Columns.Add(colvarContaPOC)
				
				Dim colvarValorDebito As New TableSchema.TableColumn(schemaTable)
				colvarValorDebito.ColumnName = "ValorDebito"
				' Double is binary floating point. For example, 0.1 + 0.2 gives
				' 0.30000000000000004, so a total of many debit amounts can differ in the last
				' digits from the same sum done in decimal. Round or compare with a tolerance
				' before testing totals for equality.
				colvarValorDebito.DataType = DbType.Double
				colvarValorDebito.MaxLength = 0
				colvarValorDebito.AutoIncrement = False
				colvarValorDebito.IsNullable = True
				colvarValorDebito.IsPrimaryKey = False
				colvarValorDebito.IsForeignKey = False
				colvarValorDebito.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorDebito)
				
				Dim colvarValorCredito As New TableSchema.TableColumn(schemaTable)
				colvarValorCredito.ColumnName = "ValorCredito"
				' Same Double type as ValorDebito. Comparing a debit total with a credit total
				' needs the same rounding or tolerance on both sides.
				colvarValorCredito.DataType = DbType.Double
				colvarValorCredito.MaxLength = 0
				colvarValorCredito.AutoIncrement = False
				colvarValorCredito.IsNullable = True
				colvarValorCredito.IsPrimaryKey = False
				colvarValorCredito.IsForeignKey = False
				colvarValorCredito.IsReadOnly = False
				schemaTable.Columns.Add(colvarValorCredito)
				
				Dim colvarFK_Escola As New TableSchema.TableColumn(schemaTable)
				colvarFK_Escola.ColumnName = "FK_Escola"
				' FK_Escola is the tenth Add call, so FK_EscolaColumn returns index 9. Counting
				' from the key: PK_LancamentoPOC 0, FK_Encargo 1, DataLancamento 2,
				' CodigoTipoLancamento 3, NumeroLancamento 4, DescricaoLancamento 5, ContaPOC 6,
				' ValorDebito 7, ValorCredito 8, FK_Escola 9.
				colvarFK_Escola.DataType = DbType.Int32
				colvarFK_Escola.MaxLength = 0
				colvarFK_Escola.AutoIncrement = False
				colvarFK_Escola.IsNullable = True
				colvarFK_Escola.IsPrimaryKey = False
				colvarFK_Escola.IsForeignKey = False
				colvarFK_Escola.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_Escola)
				
				Dim colvarAnoEconomico As New TableSchema.TableColumn(schemaTable)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				' No range is declared. The column accepts any Int32, including 0 and negative
				' numbers, and nothing in this class narrows that.
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				schemaTable.Columns.Add(colvarAnoEconomico)
				
				Dim colvarAnulacaoDePK_LancamentoPOC As New TableSchema.TableColumn(schemaTable)
				' This column has the Int32 type of PK_LancamentoPOC, but it is nullable, not a
				' key and not a foreign key. The schema therefore does not require its value to
				' name an existing row of this table.
				colvarAnulacaoDePK_LancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
				colvarAnulacaoDePK_LancamentoPOC.DataType = DbType.Int32
				colvarAnulacaoDePK_LancamentoPOC.MaxLength = 0
				colvarAnulacaoDePK_LancamentoPOC.AutoIncrement = False
				colvarAnulacaoDePK_LancamentoPOC.IsNullable = True
				colvarAnulacaoDePK_LancamentoPOC.IsPrimaryKey = False
				colvarAnulacaoDePK_LancamentoPOC.IsForeignKey = False
				colvarAnulacaoDePK_LancamentoPOC.IsReadOnly = False
				schemaTable.Columns.Add(colvarAnulacaoDePK_LancamentoPOC)
				
				Dim colvarFK_FolhaCofre As New TableSchema.TableColumn(schemaTable)
				colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
				colvarFK_FolhaCofre.DataType = DbType.Int32
				colvarFK_FolhaCofre.MaxLength = 0
				colvarFK_FolhaCofre.AutoIncrement = False
				colvarFK_FolhaCofre.IsNullable = True
				colvarFK_FolhaCofre.IsPrimaryKey = False
				colvarFK_FolhaCofre.IsForeignKey = False
				colvarFK_FolhaCofre.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_FolhaCofre)
				
				Dim colvarAlteracaoManual As New TableSchema.TableColumn(schemaTable)
				colvarAlteracaoManual.ColumnName = "AlteracaoManual"
				' A nullable Boolean column has three stored states: True, False and NULL. The
				' AlteracaoManual property folds NULL into False, so only AlteracaoManualHasValue
				' shows all three.
				colvarAlteracaoManual.DataType = DbType.Boolean
				colvarAlteracaoManual.MaxLength = 0
				colvarAlteracaoManual.AutoIncrement = False
				colvarAlteracaoManual.IsNullable = True
				colvarAlteracaoManual.IsPrimaryKey = False
				colvarAlteracaoManual.IsForeignKey = False
				colvarAlteracaoManual.IsReadOnly = False
				schemaTable.Columns.Add(colvarAlteracaoManual)
				
				' From here through Fk_AbateBens, every column has the same settings: nullable
				' Int32, MaxLength 0, not AutoIncrement, not a key and not a foreign key. Only the
				' name and the position differ, and the position is what the Shared accessor index
				' depends on.
				Dim colvarFK_ReqFundosMaterial As New TableSchema.TableColumn(schemaTable)
				colvarFK_ReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
				colvarFK_ReqFundosMaterial.DataType = DbType.Int32
				colvarFK_ReqFundosMaterial.MaxLength = 0
				colvarFK_ReqFundosMaterial.AutoIncrement = False
				colvarFK_ReqFundosMaterial.IsNullable = True
				colvarFK_ReqFundosMaterial.IsPrimaryKey = False
				colvarFK_ReqFundosMaterial.IsForeignKey = False
				colvarFK_ReqFundosMaterial.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_ReqFundosMaterial)
				
				Dim colvarFK_ReqFundosPessoal As New TableSchema.TableColumn(schemaTable)
				colvarFK_ReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
				colvarFK_ReqFundosPessoal.DataType = DbType.Int32
				colvarFK_ReqFundosPessoal.MaxLength = 0
				colvarFK_ReqFundosPessoal.AutoIncrement = False
				colvarFK_ReqFundosPessoal.IsNullable = True
				colvarFK_ReqFundosPessoal.IsPrimaryKey = False
				colvarFK_ReqFundosPessoal.IsForeignKey = False
				colvarFK_ReqFundosPessoal.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_ReqFundosPessoal)
				
				Dim colvarFK_GuiaMaterial As New TableSchema.TableColumn(schemaTable)
				colvarFK_GuiaMaterial.ColumnName = "FK_GuiaMaterial"
				colvarFK_GuiaMaterial.DataType = DbType.Int32
				colvarFK_GuiaMaterial.MaxLength = 0
				colvarFK_GuiaMaterial.AutoIncrement = False
				colvarFK_GuiaMaterial.IsNullable = True
				colvarFK_GuiaMaterial.IsPrimaryKey = False
				colvarFK_GuiaMaterial.IsForeignKey = False
				colvarFK_GuiaMaterial.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_GuiaMaterial)
				
				Dim colvarFK_GuiaPessoal As New TableSchema.TableColumn(schemaTable)
				colvarFK_GuiaPessoal.ColumnName = "FK_GuiaPessoal"
				colvarFK_GuiaPessoal.DataType = DbType.Int32
				colvarFK_GuiaPessoal.MaxLength = 0
				colvarFK_GuiaPessoal.AutoIncrement = False
				colvarFK_GuiaPessoal.IsNullable = True
				colvarFK_GuiaPessoal.IsPrimaryKey = False
				colvarFK_GuiaPessoal.IsForeignKey = False
				colvarFK_GuiaPessoal.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_GuiaPessoal)
				
				Dim colvarFK_FolhaVencimentos As New TableSchema.TableColumn(schemaTable)
				colvarFK_FolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
				colvarFK_FolhaVencimentos.DataType = DbType.Int32
				colvarFK_FolhaVencimentos.MaxLength = 0
				colvarFK_FolhaVencimentos.AutoIncrement = False
				colvarFK_FolhaVencimentos.IsNullable = True
				colvarFK_FolhaVencimentos.IsPrimaryKey = False
				colvarFK_FolhaVencimentos.IsForeignKey = False
				colvarFK_FolhaVencimentos.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_FolhaVencimentos)
				
				Dim colvarFK_OrcamentoReceitaValor As New TableSchema.TableColumn(schemaTable)
				colvarFK_OrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
				colvarFK_OrcamentoReceitaValor.DataType = DbType.Int32
				colvarFK_OrcamentoReceitaValor.MaxLength = 0
				colvarFK_OrcamentoReceitaValor.AutoIncrement = False
				colvarFK_OrcamentoReceitaValor.IsNullable = True
				colvarFK_OrcamentoReceitaValor.IsPrimaryKey = False
				colvarFK_OrcamentoReceitaValor.IsForeignKey = False
				colvarFK_OrcamentoReceitaValor.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_OrcamentoReceitaValor)
				
				Dim colvarFK_OrcamentoDespesaValor As New TableSchema.TableColumn(schemaTable)
				colvarFK_OrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
				colvarFK_OrcamentoDespesaValor.DataType = DbType.Int32
				colvarFK_OrcamentoDespesaValor.MaxLength = 0
				colvarFK_OrcamentoDespesaValor.AutoIncrement = False
				colvarFK_OrcamentoDespesaValor.IsNullable = True
				colvarFK_OrcamentoDespesaValor.IsPrimaryKey = False
				colvarFK_OrcamentoDespesaValor.IsForeignKey = False
				colvarFK_OrcamentoDespesaValor.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_OrcamentoDespesaValor)
				
				Dim colvarFK_RelacaoNecessidade As New TableSchema.TableColumn(schemaTable)
				colvarFK_RelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
				colvarFK_RelacaoNecessidade.DataType = DbType.Int32
				colvarFK_RelacaoNecessidade.MaxLength = 0
				colvarFK_RelacaoNecessidade.AutoIncrement = False
				colvarFK_RelacaoNecessidade.IsNullable = True
				colvarFK_RelacaoNecessidade.IsPrimaryKey = False
				colvarFK_RelacaoNecessidade.IsForeignKey = False
				colvarFK_RelacaoNecessidade.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_RelacaoNecessidade)
				
				Dim colvarFK_POCEAmortizacoes As New TableSchema.TableColumn(schemaTable)
				colvarFK_POCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
				colvarFK_POCEAmortizacoes.DataType = DbType.Int32
				colvarFK_POCEAmortizacoes.MaxLength = 0
				colvarFK_POCEAmortizacoes.AutoIncrement = False
				colvarFK_POCEAmortizacoes.IsNullable = True
				colvarFK_POCEAmortizacoes.IsPrimaryKey = False
				colvarFK_POCEAmortizacoes.IsForeignKey = False
				colvarFK_POCEAmortizacoes.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_POCEAmortizacoes)
				
				Dim colvarFK_POCECargaHorVenc As New TableSchema.TableColumn(schemaTable)
				colvarFK_POCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
				colvarFK_POCECargaHorVenc.DataType = DbType.Int32
				colvarFK_POCECargaHorVenc.MaxLength = 0
				colvarFK_POCECargaHorVenc.AutoIncrement = False
				colvarFK_POCECargaHorVenc.IsNullable = True
				colvarFK_POCECargaHorVenc.IsPrimaryKey = False
				colvarFK_POCECargaHorVenc.IsForeignKey = False
				colvarFK_POCECargaHorVenc.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_POCECargaHorVenc)
				
				Dim colvarFK_RelacaoNecessidadeSASE As New TableSchema.TableColumn(schemaTable)
				colvarFK_RelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
				colvarFK_RelacaoNecessidadeSASE.DataType = DbType.Int32
				colvarFK_RelacaoNecessidadeSASE.MaxLength = 0
				colvarFK_RelacaoNecessidadeSASE.AutoIncrement = False
				colvarFK_RelacaoNecessidadeSASE.IsNullable = True
				colvarFK_RelacaoNecessidadeSASE.IsPrimaryKey = False
				colvarFK_RelacaoNecessidadeSASE.IsForeignKey = False
				colvarFK_RelacaoNecessidadeSASE.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_RelacaoNecessidadeSASE)
				
				' FK_EncargoSASE is a separate column from FK_Encargo, which sits at index 1.
				' Writing one leaves the other unchanged, and each has its own HasValue property.
				Dim colvarFK_EncargoSASE As New TableSchema.TableColumn(schemaTable)
				colvarFK_EncargoSASE.ColumnName = "FK_EncargoSASE"
				colvarFK_EncargoSASE.DataType = DbType.Int32
				colvarFK_EncargoSASE.MaxLength = 0
				colvarFK_EncargoSASE.AutoIncrement = False
				colvarFK_EncargoSASE.IsNullable = True
				colvarFK_EncargoSASE.IsPrimaryKey = False
				colvarFK_EncargoSASE.IsForeignKey = False
				colvarFK_EncargoSASE.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_EncargoSASE)
				
				Dim colvarFK_ReceitaNaoCobrada As New TableSchema.TableColumn(schemaTable)
				colvarFK_ReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
				colvarFK_ReceitaNaoCobrada.DataType = DbType.Int32
				colvarFK_ReceitaNaoCobrada.MaxLength = 0
				colvarFK_ReceitaNaoCobrada.AutoIncrement = False
				colvarFK_ReceitaNaoCobrada.IsNullable = True
				colvarFK_ReceitaNaoCobrada.IsPrimaryKey = False
				colvarFK_ReceitaNaoCobrada.IsForeignKey = False
				colvarFK_ReceitaNaoCobrada.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_ReceitaNaoCobrada)
				
				Dim colvarFK_FolhaCofreSASE As New TableSchema.TableColumn(schemaTable)
				colvarFK_FolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
				colvarFK_FolhaCofreSASE.DataType = DbType.Int32
				colvarFK_FolhaCofreSASE.MaxLength = 0
				colvarFK_FolhaCofreSASE.AutoIncrement = False
				colvarFK_FolhaCofreSASE.IsNullable = True
				colvarFK_FolhaCofreSASE.IsPrimaryKey = False
				colvarFK_FolhaCofreSASE.IsForeignKey = False
				colvarFK_FolhaCofreSASE.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_FolhaCofreSASE)
				
				Dim colvarFK_BalancoValorSASE As New TableSchema.TableColumn(schemaTable)
				colvarFK_BalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
				colvarFK_BalancoValorSASE.DataType = DbType.Int32
				colvarFK_BalancoValorSASE.MaxLength = 0
				colvarFK_BalancoValorSASE.AutoIncrement = False
				colvarFK_BalancoValorSASE.IsNullable = True
				colvarFK_BalancoValorSASE.IsPrimaryKey = False
				colvarFK_BalancoValorSASE.IsForeignKey = False
				colvarFK_BalancoValorSASE.IsReadOnly = False
				schemaTable.Columns.Add(colvarFK_BalancoValorSASE)
				
				Dim colvarFk_SaldosIniciais As New TableSchema.TableColumn(schemaTable)
				' Fk_SaldosIniciais and the three columns after it are spelled Fk_ with a
				' lowercase k. The Columns constants, the XmlAttribute names and the property
				' names all copy that exact spelling, so column names built by hand must use it as
				' it stands.
				colvarFk_SaldosIniciais.ColumnName = "Fk_SaldosIniciais"
				colvarFk_SaldosIniciais.DataType = DbType.Int32
				colvarFk_SaldosIniciais.MaxLength = 0
				colvarFk_SaldosIniciais.AutoIncrement = False
				colvarFk_SaldosIniciais.IsNullable = True
				colvarFk_SaldosIniciais.IsPrimaryKey = False
				colvarFk_SaldosIniciais.IsForeignKey = False
				colvarFk_SaldosIniciais.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_SaldosIniciais)
				
				Dim colvarFk_BalancoExistencias As New TableSchema.TableColumn(schemaTable)
				colvarFk_BalancoExistencias.ColumnName = "Fk_BalancoExistencias"
				colvarFk_BalancoExistencias.DataType = DbType.Int32
				colvarFk_BalancoExistencias.MaxLength = 0
				colvarFk_BalancoExistencias.AutoIncrement = False
				colvarFk_BalancoExistencias.IsNullable = True
				colvarFk_BalancoExistencias.IsPrimaryKey = False
				colvarFk_BalancoExistencias.IsForeignKey = False
				colvarFk_BalancoExistencias.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_BalancoExistencias)
				
				Dim colvarFk_AquisicaoBens As New TableSchema.TableColumn(schemaTable)
				colvarFk_AquisicaoBens.ColumnName = "Fk_AquisicaoBens"
				colvarFk_AquisicaoBens.DataType = DbType.Int32
				colvarFk_AquisicaoBens.MaxLength = 0
				colvarFk_AquisicaoBens.AutoIncrement = False
				colvarFk_AquisicaoBens.IsNullable = True
				colvarFk_AquisicaoBens.IsPrimaryKey = False
				colvarFk_AquisicaoBens.IsForeignKey = False
				colvarFk_AquisicaoBens.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_AquisicaoBens)
				
				Dim colvarFk_AbateBens As New TableSchema.TableColumn(schemaTable)
				colvarFk_AbateBens.ColumnName = "Fk_AbateBens"
				colvarFk_AbateBens.DataType = DbType.Int32
				colvarFk_AbateBens.MaxLength = 0
				colvarFk_AbateBens.AutoIncrement = False
				colvarFk_AbateBens.IsNullable = True
				colvarFk_AbateBens.IsPrimaryKey = False
				colvarFk_AbateBens.IsForeignKey = False
				colvarFk_AbateBens.IsReadOnly = False
				schemaTable.Columns.Add(colvarFk_AbateBens)
				
				Dim colvarAnoEncerrAnalitica As New TableSchema.TableColumn(schemaTable)
				colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
				' AnoEncerrAnalitica is a separate Int32 column from AnoEconomico at index 10.
				' Nothing in this class keeps the two in step or compares them.
				colvarAnoEncerrAnalitica.DataType = DbType.Int32
				colvarAnoEncerrAnalitica.MaxLength = 0
				colvarAnoEncerrAnalitica.AutoIncrement = False
				colvarAnoEncerrAnalitica.IsNullable = True
				colvarAnoEncerrAnalitica.IsPrimaryKey = False
				colvarAnoEncerrAnalitica.IsForeignKey = False
				colvarAnoEncerrAnalitica.IsReadOnly = False
				schemaTable.Columns.Add(colvarAnoEncerrAnalitica)
				
				Dim colvarTipoEncerrAbertura As New TableSchema.TableColumn(schemaTable)
				colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
				colvarTipoEncerrAbertura.DataType = DbType.AnsiString
				' Non-Unicode text with MaxLength 50. The getter returns the stored string, or
				' Nothing for NULL, with no substitute value.
				colvarTipoEncerrAbertura.MaxLength = 50
				colvarTipoEncerrAbertura.AutoIncrement = False
				colvarTipoEncerrAbertura.IsNullable = True
				colvarTipoEncerrAbertura.IsPrimaryKey = False
				colvarTipoEncerrAbertura.IsForeignKey = False
				colvarTipoEncerrAbertura.IsReadOnly = False
				schemaTable.Columns.Add(colvarTipoEncerrAbertura)
				
				Dim colvarCreatedOn As New TableSchema.TableColumn(schemaTable)
				colvarCreatedOn.ColumnName = "CreatedOn"
				' No default is declared for CreatedOn in this schema. The stored value is
				' whatever the record carries when it is saved, or NULL if nothing sets it.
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
				' CreatedBy and ModifiedBy are non-Unicode text with MaxLength 250. Identity names
				' containing characters outside the code page may not survive a round trip.
				colvarCreatedBy.MaxLength = 250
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
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				schemaTable.Columns.Add(colvarModifiedBy)
				
				' Once BaseSchema is set, the Schema getter stops calling SetSQLProps. Registering
				' with the provider under the same table name lets queries that name the table
				' reach this column definition.
				BaseSchema = schemaTable
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2023", schemaTable)
			End If
		End Sub
		
#End Region

#Region "Query Accessor"
	    ''' <summary>
	    ''' Returns a query over this table. Reading Schema here builds the schema on first use, so
	    ''' no instance is needed beforehand.
	    ''' </summary>
	    Public Shared Function CreateQuery() As Query
	        ' Each call builds a new Query object over the shared schema. Conditions added to one
	        ' query therefore do not appear on another.
	        Return New Query(Schema)
	    End Function
#End Region

#Region "Props"
		  
		''' <summary>
		''' The key property has no NULL branch and no HasValue companion, because its column is the
		''' only one declared non-nullable.
		''' </summary>
		<XmlAttribute("PK_LancamentoPOC")> _
        Public Property PK_LancamentoPOC() As Integer
		    Get
		        Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
		    End Get
			Set(value As Integer)
				' Assigning the key picks which row a save targets. Whether Save inserts or
				' updates is decided by IsNew, as Update shows when it sets IsNew to False after
				' assigning the key.
				SetColumnValue(Columns.PK_LancamentoPOC, value)
            End Set
		End Property
		  
		<XmlAttribute("FK_Encargo")> _
        Public Property FK_Encargo() As Integer
		    Get
		        ' Reading the column as Integer? lets a NULL come back as Nothing instead of
		        ' failing the conversion to a plain Integer. FK_EncargoHasValue uses the same
		        ' typed read, so both properties agree on what counts as NULL.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Encargo)
                If (Not temp Is Nothing) Then
                    ' Returning the Integer? from an Integer property unwraps it. This branch runs
                    ' only when temp holds a value, so the unwrap never meets Nothing.
                    Return temp
                Else
                    ' In VB, Return Nothing from a function typed Integer yields 0. So a NULL
                    ' column reads as 0 and cannot be told apart from a stored 0. Check
                    ' FK_EncargoHasValue when the difference matters. The same holds for every
                    ' nullable Integer getter below, and for the Double getters, which yield 0.0.
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				' The setter takes a plain Integer, so assigning through it always stores a value.
				' The only way to put NULL back is FK_EncargoHasValue = False.
				SetColumnValue(Columns.FK_Encargo, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_EncargoHasValue() As Boolean
		    Get
				' This is the only way to see NULL for this column, because the value property
				' hides it. The property is XmlIgnore, so XML output drops the distinction. A NULL
				' FK_Encargo serializes as 0 and comes back as a stored 0.
				Return Not GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing 
			End Get
			Set(value As Boolean)
                ' False clears the column to NULL. True writes 0 only when the column is currently
                ' NULL, so it never overwrites an existing value. For example, with 42 stored,
                ' setting True leaves 42. With NULL stored, setting True stores 0.
                If Not value Then
                    SetColumnValue(Columns.FK_Encargo, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_Encargo) Is Nothing) Then
                    ' The value test in this ElseIf is always True, because False already took the
                    ' branch above. And, unlike AndAlso, evaluates both sides, but only the NULL
                    ' check decides whether 0 is written.
                    SetColumnValue(Columns.FK_Encargo, 0)
                End If
			End Set			
		End Property
		  
		''' <summary>
		''' XmlAttribute on a DateTime property writes the date as date-time text. Because
		''' DataLancamentoHasValue is XmlIgnore, a NULL DataLancamento is written as the 1900
		''' fallback and reads back as a stored date.
		''' </summary>
		<XmlAttribute("DataLancamento")> _
        Public Property DataLancamento() As DateTime
		    Get
		        ' The column is read as DateTime?, so a NULL arrives as Nothing. A stored value is
		        ' returned unchanged, time of day included.
		        Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.DataLancamento)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    ' A NULL date reads as 1 January 1900 instead of failing. Use
                    ' DataLancamentoHasValue before treating the date as a real posting date.
                    ' Otherwise date filters and sorts place NULL rows in 1900.
                    Return New DateTime(1900, 1, 1)
                End If
		    End Get
			Set(value As DateTime)
				' DateTime is a value type, so assigning Nothing to this property in VB passes the
				' DateTime default value, not NULL. DataLancamentoHasValue = False is the way to
				' store NULL here.
				SetColumnValue(Columns.DataLancamento, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property DataLancamentoHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of DateTime?)(Columns.DataLancamento) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    ' After clearing to NULL, the getter returns the 1900 date again and
                    ' DataLancamentoHasValue reads False.
                    SetColumnValue(Columns.DataLancamento, Nothing)
                ElseIf value And (GetColumnValue(Of DateTime?)(Columns.DataLancamento) Is Nothing) Then
                    ' Setting True on a NULL date stores 1 January 1900 as a real value. The
                    ' getter then returns it exactly as it returns NULL, so only this property's
                    ' getter tells the two apart.
                    SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
                End If
			End Set			
		End Property
		  
		''' <summary>
		''' XmlSerializer leaves out an attribute whose String value is Nothing. A NULL
		''' CodigoTipoLancamento is therefore absent from the XML rather than written as empty text.
		''' </summary>
		<XmlAttribute("CodigoTipoLancamento")> _
        Public Property CodigoTipoLancamento() As String
		    Get
		        ' String columns have no HasValue pair. A NULL column reads as Nothing, and
		        ' assigning Nothing stores NULL.
		        Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
		    End Get
			Set(value As String)
				SetColumnValue(Columns.CodigoTipoLancamento, value)
            End Set
		End Property
		  
		<XmlAttribute("NumeroLancamento")> _
        Public Property NumeroLancamento() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.NumeroLancamento)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				' As with every Integer property here, assigning Nothing in VB passes 0. The
				' column then holds 0 rather than NULL, and NumeroLancamentoHasValue reads True.
				SetColumnValue(Columns.NumeroLancamento, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property NumeroLancamentoHasValue() As Boolean
		    Get
				' Example: with NULL stored, NumeroLancamento reads 0 and this returns False.
				' After NumeroLancamento = 0, the property still reads 0, but this returns True.
				Return Not GetColumnValue(Of Integer?)(Columns.NumeroLancamento) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.NumeroLancamento, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.NumeroLancamento) Is Nothing) Then
                    SetColumnValue(Columns.NumeroLancamento, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("DescricaoLancamento")> _
        Public Property DescricaoLancamento() As String
		    Get
		        Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
		    End Get
			Set(value As String)
				SetColumnValue(Columns.DescricaoLancamento, value)
            End Set
		End Property
		  
		<XmlAttribute("ContaPOC")> _
        Public Property ContaPOC() As String
		    Get
		        ' The stored account text is returned as it is, with no trimming or padding done
		        ' here. Account codes compared in code must match the stored text exactly.
		        Return GetColumnValue(Of String)(Columns.ContaPOC)
		    End Get
			Set(value As String)
				SetColumnValue(Columns.ContaPOC, value)
            End Set
		End Property
		  
		<XmlAttribute("ValorDebito")> _
        Public Property ValorDebito() As Double
		    Get
		        ' A NULL amount reads as 0.0, the same as a stored zero amount. Summing
		        ' ValorDebito over rows therefore counts NULL rows as zero. Check
		        ' ValorDebitoHasValue if they must be excluded.
		        Dim temp As Double? = GetColumnValue(Of Double?)(Columns.ValorDebito)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Double)
				' Double accepts NaN and both infinities, and this setter passes any Double
				' through without a check.
				SetColumnValue(Columns.ValorDebito, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property ValorDebitoHasValue() As Boolean
		    Get
				' Example: with ValorDebito NULL, this returns False and ValorDebito reads 0.0.
				' Summing only the rows where this is True leaves the NULL rows out of a debit
				' total, instead of counting them as zero.
				Return Not GetColumnValue(Of Double?)(Columns.ValorDebito) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.ValorDebito, Nothing)
                ElseIf value And (GetColumnValue(Of Double?)(Columns.ValorDebito) Is Nothing) Then
                    SetColumnValue(Columns.ValorDebito, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("ValorCredito")> _
        Public Property ValorCredito() As Double
		    Get
		        ' Same NULL rule as ValorDebito: NULL reads as 0.0 and ValorCreditoHasValue
		        ' separates it from a stored zero.
		        Dim temp As Double? = GetColumnValue(Of Double?)(Columns.ValorCredito)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Double)
				' ValorDebito and ValorCredito are independent columns. Nothing in this class
				' requires one of them to be zero when the other is set, or requires both to be
				' set together.
				SetColumnValue(Columns.ValorCredito, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property ValorCreditoHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Double?)(Columns.ValorCredito) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.ValorCredito, Nothing)
                ElseIf value And (GetColumnValue(Of Double?)(Columns.ValorCredito) Is Nothing) Then
                    SetColumnValue(Columns.ValorCredito, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_Escola")> _
        Public Property FK_Escola() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_Escola)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_EscolaHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_Escola, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_Escola) Is Nothing) Then
                    SetColumnValue(Columns.FK_Escola, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("AnoEconomico")> _
        Public Property AnoEconomico() As Integer
		    Get
		        ' A NULL year reads as 0. A filter on AnoEconomico = 0 in code matches both NULL
		        ' rows and rows that store 0.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEconomico)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				' Assigning 0 stores a real 0. After that, AnoEconomicoHasValue reads True, even
				' though the property value looks the same as it did for NULL.
				SetColumnValue(Columns.AnoEconomico, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    ' Clearing AnoEconomico to NULL makes the getter read 0 again. A later
                    ' assignment of any year stores it, and this property then reads True.
                    SetColumnValue(Columns.AnoEconomico, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.AnoEconomico) Is Nothing) Then
                    SetColumnValue(Columns.AnoEconomico, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
        Public Property AnulacaoDePK_LancamentoPOC() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				' Nothing in this class checks that the given number matches an existing
				' PK_LancamentoPOC, or that it differs from the row's own key.
				SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property AnulacaoDePK_LancamentoPOCHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing) Then
                    SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_FolhaCofre")> _
        Public Property FK_FolhaCofre() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				' FK_FolhaCofre and FK_FolhaCofreSASE are separate columns at indexes 12 and 27.
				' Assigning one leaves the other as it was.
				SetColumnValue(Columns.FK_FolhaCofre, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_FolhaCofreHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaCofre, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_FolhaCofre) Is Nothing) Then
                    SetColumnValue(Columns.FK_FolhaCofre, 0)
                End If
			End Set			
		End Property
		  
		''' <summary>
		''' Only the value property is written to XML. A NULL AlteracaoManual is therefore written
		''' as false and reads back as a stored False.
		''' </summary>
		<XmlAttribute("AlteracaoManual")> _
        Public Property AlteracaoManual() As Boolean
		    Get
		        ' A NULL flag reads as False, the same as a stored False. AlteracaoManualHasValue
		        ' tells them apart. Setting it True on a NULL column stores False.
		        Dim temp As Boolean? = GetColumnValue(Of Boolean?)(Columns.AlteracaoManual)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return False
                End If
		    End Get
			Set(value As Boolean)
				SetColumnValue(Columns.AlteracaoManual, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property AlteracaoManualHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Boolean?)(Columns.AlteracaoManual) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.AlteracaoManual, Nothing)
                ElseIf value And (GetColumnValue(Of Boolean?)(Columns.AlteracaoManual) Is Nothing) Then
                    ' The getter already shows NULL as False, so this write does not change what
                    ' AlteracaoManual returns. Only AlteracaoManualHasValue moves from False to
                    ' True.
                    SetColumnValue(Columns.AlteracaoManual, False)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_ReqFundosMaterial")> _
        Public Property FK_ReqFundosMaterial() As Integer
		    Get
		        ' FK_ReqFundosMaterial and FK_ReqFundosPessoal are two independent columns at
		        ' indexes 14 and 15. Each has its own NULL state and HasValue property, and
		        ' setting one never touches the other.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_ReqFundosMaterial, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_ReqFundosMaterialHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_ReqFundosMaterial) Is Nothing) Then
                    SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_ReqFundosPessoal")> _
        Public Property FK_ReqFundosPessoal() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_ReqFundosPessoal, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_ReqFundosPessoalHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_ReqFundosPessoal) Is Nothing) Then
                    SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_GuiaMaterial")> _
        Public Property FK_GuiaMaterial() As Integer
		    Get
		        ' FK_GuiaMaterial and FK_GuiaPessoal sit at indexes 16 and 17. They follow the
		        ' same NULL-as-0 read and HasValue pattern, with no link between the two values.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_GuiaMaterial, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_GuiaMaterialHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_GuiaMaterial) Is Nothing) Then
                    SetColumnValue(Columns.FK_GuiaMaterial, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_GuiaPessoal")> _
        Public Property FK_GuiaPessoal() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_GuiaPessoal, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_GuiaPessoalHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_GuiaPessoal) Is Nothing) Then
                    SetColumnValue(Columns.FK_GuiaPessoal, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_FolhaVencimentos")> _
        Public Property FK_FolhaVencimentos() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_FolhaVencimentos, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_FolhaVencimentosHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_FolhaVencimentos) Is Nothing) Then
                    SetColumnValue(Columns.FK_FolhaVencimentos, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_OrcamentoReceitaValor")> _
        Public Property FK_OrcamentoReceitaValor() As Integer
		    Get
		        ' FK_OrcamentoReceitaValor and FK_OrcamentoDespesaValor sit at indexes 19 and 20.
		        ' Both read NULL as 0, so a caller that treats 0 as "no link" should check the
		        ' matching HasValue property first.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_OrcamentoReceitaValorHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_OrcamentoReceitaValor) Is Nothing) Then
                    SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_OrcamentoDespesaValor")> _
        Public Property FK_OrcamentoDespesaValor() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_OrcamentoDespesaValorHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_OrcamentoDespesaValor) Is Nothing) Then
                    SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_RelacaoNecessidade")> _
        Public Property FK_RelacaoNecessidade() As Integer
		    Get
		        ' FK_RelacaoNecessidade at index 21 and FK_RelacaoNecessidadeSASE at index 24 are
		        ' separate columns. Assigning one leaves the other as it was.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_RelacaoNecessidade, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_RelacaoNecessidadeHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidade) Is Nothing) Then
                    SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_POCEAmortizacoes")> _
        Public Property FK_POCEAmortizacoes() As Integer
		    Get
		        ' FK_POCEAmortizacoes and FK_POCECargaHorVenc sit at indexes 22 and 23. They are
		        ' read and written like the other nullable Int32 columns, with no extra rule.
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_POCEAmortizacoes, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_POCEAmortizacoesHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_POCEAmortizacoes) Is Nothing) Then
                    SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_POCECargaHorVenc")> _
        Public Property FK_POCECargaHorVenc() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_POCECargaHorVenc, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_POCECargaHorVencHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_POCECargaHorVenc) Is Nothing) Then
                    SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_RelacaoNecessidadeSASE")> _
        Public Property FK_RelacaoNecessidadeSASE() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_RelacaoNecessidadeSASE) Is Nothing) Then
                    SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_EncargoSASE")> _
        Public Property FK_EncargoSASE() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_EncargoSASE, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_EncargoSASEHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_EncargoSASE, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_EncargoSASE) Is Nothing) Then
                    SetColumnValue(Columns.FK_EncargoSASE, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_ReceitaNaoCobrada")> _
        Public Property FK_ReceitaNaoCobrada() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_ReceitaNaoCobrada) Is Nothing) Then
                    SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_FolhaCofreSASE")> _
        Public Property FK_FolhaCofreSASE() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_FolhaCofreSASE, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_FolhaCofreSASEHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_FolhaCofreSASE) Is Nothing) Then
                    SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("FK_BalancoValorSASE")> _
        Public Property FK_BalancoValorSASE() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.FK_BalancoValorSASE, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property FK_BalancoValorSASEHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.FK_BalancoValorSASE) Is Nothing) Then
                    SetColumnValue(Columns.FK_BalancoValorSASE, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("Fk_SaldosIniciais")> _
        Public Property Fk_SaldosIniciais() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_SaldosIniciais, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property Fk_SaldosIniciaisHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.Fk_SaldosIniciais) Is Nothing) Then
                    SetColumnValue(Columns.Fk_SaldosIniciais, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("Fk_BalancoExistencias")> _
        Public Property Fk_BalancoExistencias() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_BalancoExistencias, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property Fk_BalancoExistenciasHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.Fk_BalancoExistencias) Is Nothing) Then
                    SetColumnValue(Columns.Fk_BalancoExistencias, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("Fk_AquisicaoBens")> _
        Public Property Fk_AquisicaoBens() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_AquisicaoBens, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property Fk_AquisicaoBensHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.Fk_AquisicaoBens) Is Nothing) Then
                    SetColumnValue(Columns.Fk_AquisicaoBens, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("Fk_AbateBens")> _
        Public Property Fk_AbateBens() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.Fk_AbateBens)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.Fk_AbateBens, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property Fk_AbateBensHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.Fk_AbateBens) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.Fk_AbateBens, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.Fk_AbateBens) Is Nothing) Then
                    SetColumnValue(Columns.Fk_AbateBens, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("AnoEncerrAnalitica")> _
        Public Property AnoEncerrAnalitica() As Integer
		    Get
		        Dim temp As Integer? = GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    Return Nothing
                End If
		    End Get
			Set(value As Integer)
				SetColumnValue(Columns.AnoEncerrAnalitica, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property AnoEncerrAnaliticaHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
                ElseIf value And (GetColumnValue(Of Integer?)(Columns.AnoEncerrAnalitica) Is Nothing) Then
                    SetColumnValue(Columns.AnoEncerrAnalitica, 0)
                End If
			End Set			
		End Property
		  
		<XmlAttribute("TipoEncerrAbertura")> _
        Public Property TipoEncerrAbertura() As String
		    Get
		        Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
		    End Get
			Set(value As String)
				SetColumnValue(Columns.TipoEncerrAbertura, value)
            End Set
		End Property
		  
		<XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
		    Get
		        ' Audit dates are ordinary nullable columns here, read through the same 1900
		        ' fallback as DataLancamento.
		        Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.CreatedOn)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    ' As with DataLancamento, NULL reads as 1 January 1900. CreatedOnHasValue =
                    ' True on a NULL column stores that same date as a real value.
                    Return New DateTime(1900, 1, 1)
                End If
		    End Get
			Set(value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.CreatedOn, Nothing)
                ElseIf value And (GetColumnValue(Of DateTime?)(Columns.CreatedOn) Is Nothing) Then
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
		        Dim temp As DateTime? = GetColumnValue(Of DateTime?)(Columns.ModifiedOn)
                If (Not temp Is Nothing) Then
                    Return temp
                Else
                    ' NULL reads as 1 January 1900. A record never modified may show that date
                    ' here rather than an empty value.
                    Return New DateTime(1900, 1, 1)
                End If
		    End Get
			Set(value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
            End Set
		End Property
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
		    Get
				Return Not GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing 
			End Get
			Set(value As Boolean)
                If Not value Then
                    SetColumnValue(Columns.ModifiedOn, Nothing)
                ElseIf value And (GetColumnValue(Of DateTime?)(Columns.ModifiedOn) Is Nothing) Then
                    ' This is the same fallback as CreatedOnHasValue. True on a NULL column stores
                    ' the 1900 date, so ModifiedOn keeps returning the same value while
                    ' ModifiedOnHasValue turns True.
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
		
#End Region

		
#Region "Inserts"
	
        ''' <summary>
        ''' Creates and saves one new row. PK_LancamentoPOC is not a parameter because the column is
        ''' AutoIncrement and the database assigns it. Every nullable column receives a value, never
        ''' NULL, because each parameter is a value type. To keep a column NULL, build an instance,
        ''' set the wanted properties, clear the others with their HasValue property, and call Save.
        ''' </summary>
        Public Overloads Shared Sub Insert(varFK_Encargo As Integer, varDataLancamento As DateTime, varCodigoTipoLancamento As String, varNumeroLancamento As Integer, varDescricaoLancamento As String, varContaPOC As String, varValorDebito As Double, varValorCredito As Double, varFK_Escola As Integer, varAnoEconomico As Integer, varAnulacaoDePK_LancamentoPOC As Integer, varFK_FolhaCofre As Integer, varAlteracaoManual As Boolean, varFK_ReqFundosMaterial As Integer, varFK_ReqFundosPessoal As Integer, varFK_GuiaMaterial As Integer, varFK_GuiaPessoal As Integer, varFK_FolhaVencimentos As Integer, varFK_OrcamentoReceitaValor As Integer, varFK_OrcamentoDespesaValor As Integer, varFK_RelacaoNecessidade As Integer, varFK_POCEAmortizacoes As Integer, varFK_POCECargaHorVenc As Integer, varFK_RelacaoNecessidadeSASE As Integer, varFK_EncargoSASE As Integer, varFK_ReceitaNaoCobrada As Integer, varFK_FolhaCofreSASE As Integer, varFK_BalancoValorSASE As Integer, varFk_SaldosIniciais As Integer, varFk_BalancoExistencias As Integer, varFk_AquisicaoBens As Integer, varFk_AbateBens As Integer, varAnoEncerrAnalitica As Integer, varTipoEncerrAbertura As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' The default constructor applies defaults and marks the record new, which is what
            ' makes Save below insert rather than update.
            Dim item As New M_LancamentoPOC_2023()
			
			' Assigning through the property stores the value even when it is 0. The saved row
			' holds 0 in this column, not NULL, and the same applies to every Integer link column
			' set below.
			item.FK_Encargo = varFK_Encargo
			
			' The date is stored as passed, time of day included. A DateTime parameter has no way
			' to express NULL for DataLancamento.
			item.DataLancamento = varDataLancamento
			
			' Strings are reference types, so unlike the value-type parameters these can carry
			' Nothing. Passing Nothing for CodigoTipoLancamento, or any other String parameter,
			' leaves that column NULL in the new row.
			item.CodigoTipoLancamento = varCodigoTipoLancamento
			
			item.NumeroLancamento = varNumeroLancamento
			
			item.DescricaoLancamento = varDescricaoLancamento
			
			item.ContaPOC = varContaPOC
			
			' Amounts arrive as Double, so a caller holding Decimal amounts must turn them into
			' Double before the call. A value such as 0.1 then becomes the nearest binary Double.
			item.ValorDebito = varValorDebito
			
			item.ValorCredito = varValorCredito
			
			item.FK_Escola = varFK_Escola
			
			item.AnoEconomico = varAnoEconomico
			
			item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
			
			item.FK_FolhaCofre = varFK_FolhaCofre
			
			item.AlteracaoManual = varAlteracaoManual
			
			item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
			
			item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
			
			item.FK_GuiaMaterial = varFK_GuiaMaterial
			
			item.FK_GuiaPessoal = varFK_GuiaPessoal
			
			item.FK_FolhaVencimentos = varFK_FolhaVencimentos
			
			item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
			
			item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
			
			item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
			
			item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
			
			item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
			
			item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
			
			item.FK_EncargoSASE = varFK_EncargoSASE
			
			item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
			
			item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
			
			item.FK_BalancoValorSASE = varFK_BalancoValorSASE
			
			item.Fk_SaldosIniciais = varFk_SaldosIniciais
			
			item.Fk_BalancoExistencias = varFk_BalancoExistencias
			
			item.Fk_AquisicaoBens = varFk_AquisicaoBens
			
			item.Fk_AbateBens = varFk_AbateBens
			
			item.AnoEncerrAnalitica = varAnoEncerrAnalitica
			
			item.TipoEncerrAbertura = varTipoEncerrAbertura
			
			' A DateTime parameter cannot be empty. The passed date is stored as given, even New
			' DateTime(1900, 1, 1), which later reads like a NULL.
			item.CreatedOn = varCreatedOn
			
			' CreatedBy and ModifiedBy here come from the parameters, separately from the identity
			' name handed to Save below.
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			' The name passed to Save as the acting user depends on context. Inside a web request
			' it is the request user's identity name. Outside one it is the thread principal's
			' name. Code running outside a request gets whatever principal the thread carries.
			If System.Web.HttpContext.Current IsNot Nothing Then
    			item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
	    End Sub
        
#End Region

#Region "Updates"
	
        ''' <summary>
        ''' Overwrites the row whose key is varPK_LancamentoPOC with the given values. The
        ''' parameters are value types, so each nullable column receives 0, the given date or the
        ''' given flag, never NULL. A row that had NULL in FK_Encargo and is updated with
        ''' varFK_Encargo = 0 ends up holding 0.
        ''' </summary>
        Public Overloads Shared Sub Update(varPK_LancamentoPOC As Integer, varFK_Encargo As Integer, varDataLancamento As DateTime, varCodigoTipoLancamento As String, varNumeroLancamento As Integer, varDescricaoLancamento As String, varContaPOC As String, varValorDebito As Double, varValorCredito As Double, varFK_Escola As Integer, varAnoEconomico As Integer, varAnulacaoDePK_LancamentoPOC As Integer, varFK_FolhaCofre As Integer, varAlteracaoManual As Boolean, varFK_ReqFundosMaterial As Integer, varFK_ReqFundosPessoal As Integer, varFK_GuiaMaterial As Integer, varFK_GuiaPessoal As Integer, varFK_FolhaVencimentos As Integer, varFK_OrcamentoReceitaValor As Integer, varFK_OrcamentoDespesaValor As Integer, varFK_RelacaoNecessidade As Integer, varFK_POCEAmortizacoes As Integer, varFK_POCECargaHorVenc As Integer, varFK_RelacaoNecessidadeSASE As Integer, varFK_EncargoSASE As Integer, varFK_ReceitaNaoCobrada As Integer, varFK_FolhaCofreSASE As Integer, varFK_BalancoValorSASE As Integer, varFk_SaldosIniciais As Integer, varFk_BalancoExistencias As Integer, varFk_AquisicaoBens As Integer, varFk_AbateBens As Integer, varAnoEncerrAnalitica As Integer, varTipoEncerrAbertura As String, varCreatedOn As DateTime, varCreatedBy As String, varModifiedOn As DateTime, varModifiedBy As String)
            ' New still runs SetDefaults and MarkNew. All 39 columns are then assigned from the
            ' arguments, so no class-side default reaches the updated row.
            Dim item As New M_LancamentoPOC_2023()
			
			' The order of these assignments has no effect, because nothing is written until Save.
			item.PK_LancamentoPOC = varPK_LancamentoPOC
			
			item.FK_Encargo = varFK_Encargo
			
			item.DataLancamento = varDataLancamento
			
			item.CodigoTipoLancamento = varCodigoTipoLancamento
			
			item.NumeroLancamento = varNumeroLancamento
			
			item.DescricaoLancamento = varDescricaoLancamento
			
			item.ContaPOC = varContaPOC
			
			' Example: Update(7, ..., varValorDebito:=0, varValorCredito:=12.5, ...) leaves row 7
			' with a stored debit of 0, not NULL, and a credit of 12.5.
			item.ValorDebito = varValorDebito
			
			item.ValorCredito = varValorCredito
			
			item.FK_Escola = varFK_Escola
			
			item.AnoEconomico = varAnoEconomico
			
			item.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
			
			item.FK_FolhaCofre = varFK_FolhaCofre
			
			item.AlteracaoManual = varAlteracaoManual
			
			item.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
			
			item.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
			
			item.FK_GuiaMaterial = varFK_GuiaMaterial
			
			item.FK_GuiaPessoal = varFK_GuiaPessoal
			
			item.FK_FolhaVencimentos = varFK_FolhaVencimentos
			
			item.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
			
			item.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
			
			item.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
			
			item.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
			
			item.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
			
			item.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
			
			item.FK_EncargoSASE = varFK_EncargoSASE
			
			item.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
			
			item.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
			
			item.FK_BalancoValorSASE = varFK_BalancoValorSASE
			
			item.Fk_SaldosIniciais = varFk_SaldosIniciais
			
			item.Fk_BalancoExistencias = varFk_BalancoExistencias
			
			item.Fk_AquisicaoBens = varFk_AquisicaoBens
			
			item.Fk_AbateBens = varFk_AbateBens
			
			item.AnoEncerrAnalitica = varAnoEncerrAnalitica
			
			' String columns are the exception. Passing Nothing for TipoEncerrAbertura, or any
			' other String parameter, clears that column to NULL in the updated row.
			item.TipoEncerrAbertura = varTipoEncerrAbertura
			
			item.CreatedOn = varCreatedOn
			
			item.CreatedBy = varCreatedBy
			
			item.ModifiedOn = varModifiedOn
			
			item.ModifiedBy = varModifiedBy
			
			' The default constructor calls MarkNew. Without this line Save would insert a second
			' row instead of updating the row keyed by varPK_LancamentoPOC. The row is not loaded
			' first. Every column is set from the arguments, so the caller must pass the full row,
			' CreatedOn and CreatedBy included. Whatever is passed replaces the stored values.
			item.IsNew = False
            ' Same user source as Insert: the request's identity name when running inside a web
            ' request, otherwise the thread principal's.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
	    End Sub
	
#End Region
	
#Region "Shared Columns"
		
		Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
            Get
				' These accessors are positional. Schema.Columns(n) is the n-th column added in
				' GetTableSchema, from 0 = PK_LancamentoPOC to 38 = ModifiedBy. Adding, removing
				' or reordering a Columns.Add call shifts every index from that point on. The
				' accessors after it then return the wrong column without any error.
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
            Get
				' This is index 1 because FK_Encargo is the second Add call in GetTableSchema,
				' right after the key.
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
            Get
				' This is index 2, the DataLancamento column. Its DbType on the returned
				' TableColumn is DateTime, so query values for it should be DateTime.
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
            Get
				' This is index 3, CodigoTipoLancamento, the first AnsiString column. Its
				' 50-character limit is available on the returned TableColumn as MaxLength.
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumeroLancamentoColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property DescricaoLancamentoColumn() As TableSchema.TableColumn
            Get
				' This is index 5, DescricaoLancamento. The returned TableColumn carries MaxLength
				' 255 for code that checks text length before saving.
				Return Schema.Columns(5)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaPOCColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorDebitoColumn() As TableSchema.TableColumn
            Get
				' ValorDebito and ValorCredito sit at indexes 7 and 8 and are the only Double
				' columns. Sorting or filtering on them compares numbers, while ContaPOC at index
				' 6 compares text.
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property ValorCreditoColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EscolaColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoEconomicoColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnulacaoDePK_LancamentoPOCColumn() As TableSchema.TableColumn
            Get
				' This is index 11, the nullable Int32 whose type matches the key column at index
				' 0.
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_FolhaCofreColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property AlteracaoManualColumn() As TableSchema.TableColumn
            Get
				' AlteracaoManual at index 13 is the only Boolean column. Query values for it
				' should be Boolean.
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ReqFundosMaterialColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ReqFundosPessoalColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_GuiaMaterialColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_GuiaPessoalColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_FolhaVencimentosColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_OrcamentoReceitaValorColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_OrcamentoDespesaValorColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_RelacaoNecessidadeColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(21)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_POCEAmortizacoesColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_POCECargaHorVencColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(23)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_RelacaoNecessidadeSASEColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(24)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EncargoSASEColumn() As TableSchema.TableColumn
            Get
				' FK_EncargoSASE is index 25. It is not the same column as FK_EncargoColumn at
				' index 1.
				Return Schema.Columns(25)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ReceitaNaoCobradaColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(26)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_FolhaCofreSASEColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(27)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_BalancoValorSASEColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(28)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_SaldosIniciaisColumn() As TableSchema.TableColumn
            Get
				' Index 29 begins the four Fk_ columns, 29 to 32. Their accessor names keep the
				' lowercase k of the column names.
				Return Schema.Columns(29)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_BalancoExistenciasColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(30)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_AquisicaoBensColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(31)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_AbateBensColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(32)
			End Get
		End Property
		
		Public Shared ReadOnly Property AnoEncerrAnaliticaColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(33)
			End Get
		End Property
		
		Public Shared ReadOnly Property TipoEncerrAberturaColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(34)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
            Get
				' Indexes 35 to 38 are the four audit columns, the last four Add calls. A new
				' column appended after ModifiedBy would take index 39 without moving any existing
				' accessor.
				Return Schema.Columns(35)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(36)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
            Get
				Return Schema.Columns(37)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
            Get
				' 38 is the last index, so there are 39 columns in total. Schema.Columns has no
				' entry at any higher index.
				Return Schema.Columns(38)
			End Get
		End Property
		
#End Region

#Region "Columns Struct"
		''' <summary>
		''' These are the column names used by every GetColumnValue and SetColumnValue call in this
		''' class. Each string must equal the ColumnName given in GetTableSchema exactly, character
		''' for character. If it doesn't, the lookup finds no column. Use these constants, not
		''' literals, when loading by column name or building queries.
		''' </summary>
		Public Structure Columns
			 
		 ''' <summary>
		 ''' A VB Structure must declare at least one instance member. The Shared fields below don't
		 ''' count, so this field is what lets Columns compile. It carries no data and nothing reads
		 ''' it.
		 ''' </summary>
		 Dim x As Integer
			 
			 ''' <summary>
			 ''' These are Public Shared fields, not constants, so code can assign them. Every
			 ''' property getter and setter reads the current string at each call, so a changed
			 ''' value would send that property to a different column name.
			 ''' </summary>
			 Public Shared PK_LancamentoPOC As String = "PK_LancamentoPOC"
			 Public Shared FK_Encargo As String = "FK_Encargo"
			 Public Shared DataLancamento As String = "DataLancamento"
			 Public Shared CodigoTipoLancamento As String = "CodigoTipoLancamento"
			 Public Shared NumeroLancamento As String = "NumeroLancamento"
			 Public Shared DescricaoLancamento As String = "DescricaoLancamento"
			 Public Shared ContaPOC As String = "ContaPOC"
			 Public Shared ValorDebito As String = "ValorDebito"
			 Public Shared ValorCredito As String = "ValorCredito"
			 Public Shared FK_Escola As String = "FK_Escola"
			 Public Shared AnoEconomico As String = "AnoEconomico"
			 Public Shared AnulacaoDePK_LancamentoPOC As String = "AnulacaoDePK_LancamentoPOC"
			 Public Shared FK_FolhaCofre As String = "FK_FolhaCofre"
			 Public Shared AlteracaoManual As String = "AlteracaoManual"
			 Public Shared FK_ReqFundosMaterial As String = "FK_ReqFundosMaterial"
			 Public Shared FK_ReqFundosPessoal As String = "FK_ReqFundosPessoal"
			 Public Shared FK_GuiaMaterial As String = "FK_GuiaMaterial"
			 Public Shared FK_GuiaPessoal As String = "FK_GuiaPessoal"
			 Public Shared FK_FolhaVencimentos As String = "FK_FolhaVencimentos"
			 Public Shared FK_OrcamentoReceitaValor As String = "FK_OrcamentoReceitaValor"
			 Public Shared FK_OrcamentoDespesaValor As String = "FK_OrcamentoDespesaValor"
			 Public Shared FK_RelacaoNecessidade As String = "FK_RelacaoNecessidade"
			 Public Shared FK_POCEAmortizacoes As String = "FK_POCEAmortizacoes"
			 Public Shared FK_POCECargaHorVenc As String = "FK_POCECargaHorVenc"
			 Public Shared FK_RelacaoNecessidadeSASE As String = "FK_RelacaoNecessidadeSASE"
			 Public Shared FK_EncargoSASE As String = "FK_EncargoSASE"
			 Public Shared FK_ReceitaNaoCobrada As String = "FK_ReceitaNaoCobrada"
			 Public Shared FK_FolhaCofreSASE As String = "FK_FolhaCofreSASE"
			 Public Shared FK_BalancoValorSASE As String = "FK_BalancoValorSASE"
			 ''' <summary>
			 ''' This is spelled Fk_ with a lowercase k, as in GetTableSchema. Copying FK_ from the
			 ''' neighbouring names would not match the ColumnName declared there.
			 ''' </summary>
			 Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
			 Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
			 Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
			 Public Shared Fk_AbateBens As String = "Fk_AbateBens"
			 Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
			 Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
			 ''' <summary>
			 ''' The audit column names are plain strings here too. Insert and Update assign these
			 ''' columns through the properties like any other column.
			 ''' </summary>
			 Public Shared CreatedOn As String = "CreatedOn"
			 Public Shared CreatedBy As String = "CreatedBy"
			 Public Shared ModifiedOn As String = "ModifiedOn"
			 Public Shared ModifiedBy As String = "ModifiedBy"
			 
		End Structure
#End Region
	
		
	End Class
End Namespace
