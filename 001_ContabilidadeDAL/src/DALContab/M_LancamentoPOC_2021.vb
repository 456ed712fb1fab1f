Imports System.Xml.Serialization
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' This is an ActiveRecord class which wraps the M_LancamentoPOC_2021 table.
	''' </summary>
	<Serializable()> _
	Public Class M_LancamentoPOC_2021
		Inherits ActiveRecord(Of M_LancamentoPOC_2021)

		#Region ".ctors and Default Settings"

		''' <summary>
		''' Every constructor builds the shared schema first, so the column list exists before
		''' defaults are applied or a row is loaded. This one applies SetDefaults and marks the
		''' record new, so its first Save inserts.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			' InitSetDefaults is the same SetDefaults step that the key and column-value
			' constructors use. A record built by any of those three constructors therefore starts
			' from the same defaults before anything else is set.
			InitSetDefaults()
			' MarkNew is the last step, after the defaults are in place. Insert and Update both
			' start from this constructor. Insert keeps the new state, and Update clears it with
			' IsNew = False before saving, so both depend on this line running.
			MarkNew()
		End Sub

		''' <summary>
		''' When useDatabaseDefaults is False, neither SetDefaults nor ForceDefaults runs. Unlike
		''' the parameterless constructor, the record then starts without any defaults applied. It
		''' is still marked new, so the first Save inserts.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			SetSQLProps()
			If useDatabaseDefaults Then
				' Only the True branch touches defaults, and it calls ForceDefaults, not the
				' SetDefaults call that the parameterless constructor makes through
				' InitSetDefaults. The two paths can therefore start a record from different
				' values.
				ForceDefaults()
			End If
			MarkNew()
		End Sub

		''' <summary>
		''' InitSetDefaults is a private wrapper around SetDefaults. Three of the four constructors
		''' call it. The Boolean constructor is the only one that does not go through it.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub

		''' <summary>
		''' Unlike the first two constructors, this one does not call MarkNew. The record's state is
		''' left to LoadByKey.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			' Defaults are applied before the load, so each column that the loaded row supplies
			' ends up with the row's value rather than the default. keyID is declared as Object,
			' but the key column it is compared with, PK_LancamentoPOC, is declared as Int32 in
			' GetTableSchema.
			LoadByKey(keyID)
		End Sub

		''' <summary>
		''' columnName is one of the table's column names; the Columns structure holds the names
		''' this class defines. Like the key constructor, this one does not call MarkNew.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			' Passing one of the Columns strings, for example Columns.ContaPOC, keeps the name
			' spelled exactly as GetTableSchema declares it. That includes the lower-case k of the
			' four Fk_ columns.
			LoadByParam(columnName, columnValue)
		End Sub

		''' <summary>
		''' Called at the start of every constructor and by the Schema property. After the first
		''' call GetTableSchema does nothing, so repeated calls are cheap.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			' GetTableSchema is private. This protected shared method is the route by which the
			' constructors, the Schema property and any derived class reach it.
			GetTableSchema()
		End Sub

		#End Region

		#Region ".Schema Views"
		''' <summary>
		''' The schema is shared by all instances and built on first access. Static callers such as
		''' CreateQuery and the typed column properties therefore work before any instance has been
		''' constructed.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				' BaseSchema stays Nothing until GetTableSchema finishes. The first read of
				' Schema, whether from an instance or from static code, therefore triggers the
				' build.
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				' After SetSQLProps, the shared BaseSchema holds the 39-column table. The same
				' Table object is returned to every caller, including each CreateQuery call and
				' each typed column property.
				Return BaseSchema
			End Get
		End Property

		''' <summary>
		''' GetTableSchema builds the column list in one pass. It creates a Table bound to the
		''' SubSonicProviderContabilidade data service, then adds one TableColumn per database
		''' column, each with its name, DbType, length, nullability and key flags, in table order.
		''' Finally it publishes the finished table to BaseSchema and registers it with the
		''' provider.
		''' </summary>
		Private Shared Sub GetTableSchema()
			' Guarded so the column list is built once. Later calls keep the BaseSchema already
			' set.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim newSchema As TableSchema.Table = New TableSchema.Table("M_LancamentoPOC_2021", TableType.Table, DataService.GetInstance("SubSonicProviderContabilidade"))
				' The collection starts empty and is filled by the Add calls below. Its index
				' order becomes Columns(0) to Columns(38) for the typed column properties.
				newSchema.Columns = New TableSchema.TableColumnCollection()
				newSchema.SchemaName = "dbo"
				' Columns are added in table order. The typed column properties index this list by
				' position, so this order is part of the class's contract, not just layout.
				Dim colvarPKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				' This is the primary key. Because it is AutoIncrement, Insert does not take it as
				' an argument; the database assigns it when the row is inserted.
				colvarPKLancamentoPOC.ColumnName = "PK_LancamentoPOC"
				' Int32 matches the Integer type of the PK_LancamentoPOC property and of the
				' varPK_LancamentoPOC argument of Update.
				colvarPKLancamentoPOC.DataType = DbType.Int32
				' MaxLength is 0 for every non-text column. Only the AnsiString columns carry a
				' length.
				colvarPKLancamentoPOC.MaxLength = 0
				colvarPKLancamentoPOC.AutoIncrement = True
				' Each of the other 38 columns is declared with IsNullable True. That is why every
				' non-string column other than the key has a HasValue property next to its value
				' property.
				colvarPKLancamentoPOC.IsNullable = False
				' Because PK_LancamentoPOC is the one IsPrimaryKey column, it is the column
				' LoadByKey looks up. Update sets it before clearing IsNew, so that the save is
				' aimed at an existing row.
				colvarPKLancamentoPOC.IsPrimaryKey = True
				' IsForeignKey is False here and for every column in the list, including each
				' column whose name starts with FK_ or Fk_. The schema records those columns as
				' plain nullable Int32 columns.
				colvarPKLancamentoPOC.IsForeignKey = False
				colvarPKLancamentoPOC.IsReadOnly = False
				newSchema.Columns.Add(colvarPKLancamentoPOC)
				Dim colvarFK_Encargo As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_Encargo.ColumnName = "FK_Encargo"
				colvarFK_Encargo.DataType = DbType.Int32
				colvarFK_Encargo.MaxLength = 0
				colvarFK_Encargo.AutoIncrement = False
				colvarFK_Encargo.IsNullable = True
				colvarFK_Encargo.IsPrimaryKey = False
				colvarFK_Encargo.IsForeignKey = False
				colvarFK_Encargo.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_Encargo)
				Dim colvarDataLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarDataLancamento.ColumnName = "DataLancamento"
				' DataLancamento is one of three DateTime columns; the others are CreatedOn and
				' ModifiedOn. All three read NULL as 1 January 1900 through their properties and
				' have a HasValue pair to tell NULL from that date.
				colvarDataLancamento.DataType = DbType.DateTime
				colvarDataLancamento.MaxLength = 0
				colvarDataLancamento.AutoIncrement = False
				colvarDataLancamento.IsNullable = True
				colvarDataLancamento.IsPrimaryKey = False
				colvarDataLancamento.IsForeignKey = False
				colvarDataLancamento.IsReadOnly = False
				newSchema.Columns.Add(colvarDataLancamento)
				Dim colvarCodigoTipoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarCodigoTipoLancamento.ColumnName = "CodigoTipoLancamento"
				' AnsiString columns are non-Unicode text. Their limits are 50 characters here and
				' for TipoEncerrAbertura, 255 for DescricaoLancamento, 100 for ContaPOC, and 250
				' for CreatedBy and ModifiedBy.
				colvarCodigoTipoLancamento.DataType = DbType.AnsiString
				colvarCodigoTipoLancamento.MaxLength = 50
				colvarCodigoTipoLancamento.AutoIncrement = False
				colvarCodigoTipoLancamento.IsNullable = True
				colvarCodigoTipoLancamento.IsPrimaryKey = False
				colvarCodigoTipoLancamento.IsForeignKey = False
				colvarCodigoTipoLancamento.IsReadOnly = False
				newSchema.Columns.Add(colvarCodigoTipoLancamento)
				Dim colvarNumeroLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarNumeroLancamento.ColumnName = "NumeroLancamento"
				colvarNumeroLancamento.DataType = DbType.Int32
				colvarNumeroLancamento.MaxLength = 0
				colvarNumeroLancamento.AutoIncrement = False
				colvarNumeroLancamento.IsNullable = True
				colvarNumeroLancamento.IsPrimaryKey = False
				colvarNumeroLancamento.IsForeignKey = False
				colvarNumeroLancamento.IsReadOnly = False
				newSchema.Columns.Add(colvarNumeroLancamento)
				Dim colvarDescricaoLancamento As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarDescricaoLancamento.ColumnName = "DescricaoLancamento"
				colvarDescricaoLancamento.DataType = DbType.AnsiString
				colvarDescricaoLancamento.MaxLength = 255
				colvarDescricaoLancamento.AutoIncrement = False
				colvarDescricaoLancamento.IsNullable = True
				colvarDescricaoLancamento.IsPrimaryKey = False
				colvarDescricaoLancamento.IsForeignKey = False
				colvarDescricaoLancamento.IsReadOnly = False
				newSchema.Columns.Add(colvarDescricaoLancamento)
				Dim colvarContaPOC As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarContaPOC.ColumnName = "ContaPOC"
				' ContaPOC is text, not a number. A Query that orders by ContaPOC therefore sorts
				' it as a string, so "10" comes before "9".
				colvarContaPOC.DataType = DbType.AnsiString
				colvarContaPOC.MaxLength = 100
				colvarContaPOC.AutoIncrement = False
				colvarContaPOC.IsNullable = True
				colvarContaPOC.IsPrimaryKey = False
				colvarContaPOC.IsForeignKey = False
				colvarContaPOC.IsReadOnly = False
				newSchema.Columns.Add(colvarContaPOC)
				Dim colvarValorDebito As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarValorDebito.ColumnName = "ValorDebito"
				' ValorDebito and ValorCredito are the only Double columns. Their properties and
				' the Insert and Update parameters use Double to match.
				colvarValorDebito.DataType = DbType.Double
				colvarValorDebito.MaxLength = 0
				colvarValorDebito.AutoIncrement = False
				colvarValorDebito.IsNullable = True
				colvarValorDebito.IsPrimaryKey = False
				colvarValorDebito.IsForeignKey = False
				colvarValorDebito.IsReadOnly = False
				newSchema.Columns.Add(colvarValorDebito)
				Dim colvarValorCredito As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarValorCredito.ColumnName = "ValorCredito"
				colvarValorCredito.DataType = DbType.Double
				colvarValorCredito.MaxLength = 0
				colvarValorCredito.AutoIncrement = False
				colvarValorCredito.IsNullable = True
				colvarValorCredito.IsPrimaryKey = False
				colvarValorCredito.IsForeignKey = False
				colvarValorCredito.IsReadOnly = False
				newSchema.Columns.Add(colvarValorCredito)
				Dim colvarFK_Escola As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_Escola.ColumnName = "FK_Escola"
				colvarFK_Escola.DataType = DbType.Int32
				colvarFK_Escola.MaxLength = 0
				colvarFK_Escola.AutoIncrement = False
				colvarFK_Escola.IsNullable = True
				colvarFK_Escola.IsPrimaryKey = False
				colvarFK_Escola.IsForeignKey = False
				colvarFK_Escola.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_Escola)
				Dim colvarAnoEconomico As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarAnoEconomico.ColumnName = "AnoEconomico"
				colvarAnoEconomico.DataType = DbType.Int32
				colvarAnoEconomico.MaxLength = 0
				colvarAnoEconomico.AutoIncrement = False
				colvarAnoEconomico.IsNullable = True
				colvarAnoEconomico.IsPrimaryKey = False
				colvarAnoEconomico.IsForeignKey = False
				colvarAnoEconomico.IsReadOnly = False
				newSchema.Columns.Add(colvarAnoEconomico)
				Dim colvarAnulacaoDePKLancamentoPOC As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				' The column name keeps the underscore in AnulacaoDePK_LancamentoPOC, but the
				' local variable drops it. Only the ColumnName string is used for lookups, so the
				' variable name has no effect.
				colvarAnulacaoDePKLancamentoPOC.ColumnName = "AnulacaoDePK_LancamentoPOC"
				' This column has the same Int32 type as PK_LancamentoPOC, so it can hold a key
				' value of this same table. Nothing in the schema enforces that link.
				colvarAnulacaoDePKLancamentoPOC.DataType = DbType.Int32
				colvarAnulacaoDePKLancamentoPOC.MaxLength = 0
				colvarAnulacaoDePKLancamentoPOC.AutoIncrement = False
				colvarAnulacaoDePKLancamentoPOC.IsNullable = True
				colvarAnulacaoDePKLancamentoPOC.IsPrimaryKey = False
				colvarAnulacaoDePKLancamentoPOC.IsForeignKey = False
				colvarAnulacaoDePKLancamentoPOC.IsReadOnly = False
				newSchema.Columns.Add(colvarAnulacaoDePKLancamentoPOC)
				Dim colvarFK_FolhaCofre As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_FolhaCofre.ColumnName = "FK_FolhaCofre"
				colvarFK_FolhaCofre.DataType = DbType.Int32
				colvarFK_FolhaCofre.MaxLength = 0
				colvarFK_FolhaCofre.AutoIncrement = False
				colvarFK_FolhaCofre.IsNullable = True
				colvarFK_FolhaCofre.IsPrimaryKey = False
				colvarFK_FolhaCofre.IsForeignKey = False
				colvarFK_FolhaCofre.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_FolhaCofre)
				Dim colvarAlteracaoManual As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarAlteracaoManual.ColumnName = "AlteracaoManual"
				' AlteracaoManual is the only Boolean column. Its NULL reading is False, not 0.
				colvarAlteracaoManual.DataType = DbType.Boolean
				colvarAlteracaoManual.MaxLength = 0
				colvarAlteracaoManual.AutoIncrement = False
				colvarAlteracaoManual.IsNullable = True
				colvarAlteracaoManual.IsPrimaryKey = False
				colvarAlteracaoManual.IsForeignKey = False
				colvarAlteracaoManual.IsReadOnly = False
				newSchema.Columns.Add(colvarAlteracaoManual)
				Dim colvarFK_ReqFundosMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_ReqFundosMaterial.ColumnName = "FK_ReqFundosMaterial"
				colvarFK_ReqFundosMaterial.DataType = DbType.Int32
				colvarFK_ReqFundosMaterial.MaxLength = 0
				colvarFK_ReqFundosMaterial.AutoIncrement = False
				colvarFK_ReqFundosMaterial.IsNullable = True
				colvarFK_ReqFundosMaterial.IsPrimaryKey = False
				colvarFK_ReqFundosMaterial.IsForeignKey = False
				colvarFK_ReqFundosMaterial.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_ReqFundosMaterial)
				Dim colvarFK_ReqFundosPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_ReqFundosPessoal.ColumnName = "FK_ReqFundosPessoal"
				colvarFK_ReqFundosPessoal.DataType = DbType.Int32
				colvarFK_ReqFundosPessoal.MaxLength = 0
				colvarFK_ReqFundosPessoal.AutoIncrement = False
				colvarFK_ReqFundosPessoal.IsNullable = True
				colvarFK_ReqFundosPessoal.IsPrimaryKey = False
				colvarFK_ReqFundosPessoal.IsForeignKey = False
				colvarFK_ReqFundosPessoal.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_ReqFundosPessoal)
				Dim colvarFK_GuiaMaterial As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_GuiaMaterial.ColumnName = "FK_GuiaMaterial"
				colvarFK_GuiaMaterial.DataType = DbType.Int32
				colvarFK_GuiaMaterial.MaxLength = 0
				colvarFK_GuiaMaterial.AutoIncrement = False
				colvarFK_GuiaMaterial.IsNullable = True
				colvarFK_GuiaMaterial.IsPrimaryKey = False
				colvarFK_GuiaMaterial.IsForeignKey = False
				colvarFK_GuiaMaterial.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_GuiaMaterial)
				Dim colvarFK_GuiaPessoal As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_GuiaPessoal.ColumnName = "FK_GuiaPessoal"
				colvarFK_GuiaPessoal.DataType = DbType.Int32
				colvarFK_GuiaPessoal.MaxLength = 0
				colvarFK_GuiaPessoal.AutoIncrement = False
				colvarFK_GuiaPessoal.IsNullable = True
				colvarFK_GuiaPessoal.IsPrimaryKey = False
				colvarFK_GuiaPessoal.IsForeignKey = False
				colvarFK_GuiaPessoal.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_GuiaPessoal)
				Dim colvarFK_FolhaVencimentos As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_FolhaVencimentos.ColumnName = "FK_FolhaVencimentos"
				colvarFK_FolhaVencimentos.DataType = DbType.Int32
				colvarFK_FolhaVencimentos.MaxLength = 0
				colvarFK_FolhaVencimentos.AutoIncrement = False
				colvarFK_FolhaVencimentos.IsNullable = True
				colvarFK_FolhaVencimentos.IsPrimaryKey = False
				colvarFK_FolhaVencimentos.IsForeignKey = False
				colvarFK_FolhaVencimentos.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_FolhaVencimentos)
				Dim colvarFK_OrcamentoReceitaValor As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_OrcamentoReceitaValor.ColumnName = "FK_OrcamentoReceitaValor"
				colvarFK_OrcamentoReceitaValor.DataType = DbType.Int32
				colvarFK_OrcamentoReceitaValor.MaxLength = 0
				colvarFK_OrcamentoReceitaValor.AutoIncrement = False
				colvarFK_OrcamentoReceitaValor.IsNullable = True
				colvarFK_OrcamentoReceitaValor.IsPrimaryKey = False
				colvarFK_OrcamentoReceitaValor.IsForeignKey = False
				colvarFK_OrcamentoReceitaValor.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_OrcamentoReceitaValor)
				Dim colvarFK_OrcamentoDespesaValor As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_OrcamentoDespesaValor.ColumnName = "FK_OrcamentoDespesaValor"
				colvarFK_OrcamentoDespesaValor.DataType = DbType.Int32
				colvarFK_OrcamentoDespesaValor.MaxLength = 0
				colvarFK_OrcamentoDespesaValor.AutoIncrement = False
				colvarFK_OrcamentoDespesaValor.IsNullable = True
				colvarFK_OrcamentoDespesaValor.IsPrimaryKey = False
				colvarFK_OrcamentoDespesaValor.IsForeignKey = False
				colvarFK_OrcamentoDespesaValor.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_OrcamentoDespesaValor)
				Dim colvarFK_RelacaoNecessidade As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_RelacaoNecessidade.ColumnName = "FK_RelacaoNecessidade"
				colvarFK_RelacaoNecessidade.DataType = DbType.Int32
				colvarFK_RelacaoNecessidade.MaxLength = 0
				colvarFK_RelacaoNecessidade.AutoIncrement = False
				colvarFK_RelacaoNecessidade.IsNullable = True
				colvarFK_RelacaoNecessidade.IsPrimaryKey = False
				colvarFK_RelacaoNecessidade.IsForeignKey = False
				colvarFK_RelacaoNecessidade.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_RelacaoNecessidade)
				Dim colvarFK_POCEAmortizacoes As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_POCEAmortizacoes.ColumnName = "FK_POCEAmortizacoes"
				colvarFK_POCEAmortizacoes.DataType = DbType.Int32
				colvarFK_POCEAmortizacoes.MaxLength = 0
				colvarFK_POCEAmortizacoes.AutoIncrement = False
				colvarFK_POCEAmortizacoes.IsNullable = True
				colvarFK_POCEAmortizacoes.IsPrimaryKey = False
				colvarFK_POCEAmortizacoes.IsForeignKey = False
				colvarFK_POCEAmortizacoes.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_POCEAmortizacoes)
				Dim colvarFK_POCECargaHorVenc As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_POCECargaHorVenc.ColumnName = "FK_POCECargaHorVenc"
				colvarFK_POCECargaHorVenc.DataType = DbType.Int32
				colvarFK_POCECargaHorVenc.MaxLength = 0
				colvarFK_POCECargaHorVenc.AutoIncrement = False
				colvarFK_POCECargaHorVenc.IsNullable = True
				colvarFK_POCECargaHorVenc.IsPrimaryKey = False
				colvarFK_POCECargaHorVenc.IsForeignKey = False
				colvarFK_POCECargaHorVenc.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_POCECargaHorVenc)
				Dim colvarFK_RelacaoNecessidadeSASE As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_RelacaoNecessidadeSASE.ColumnName = "FK_RelacaoNecessidadeSASE"
				colvarFK_RelacaoNecessidadeSASE.DataType = DbType.Int32
				colvarFK_RelacaoNecessidadeSASE.MaxLength = 0
				colvarFK_RelacaoNecessidadeSASE.AutoIncrement = False
				colvarFK_RelacaoNecessidadeSASE.IsNullable = True
				colvarFK_RelacaoNecessidadeSASE.IsPrimaryKey = False
				colvarFK_RelacaoNecessidadeSASE.IsForeignKey = False
				colvarFK_RelacaoNecessidadeSASE.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_RelacaoNecessidadeSASE)
				Dim colvarFK_EncargoSASE As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_EncargoSASE.ColumnName = "FK_EncargoSASE"
				colvarFK_EncargoSASE.DataType = DbType.Int32
				colvarFK_EncargoSASE.MaxLength = 0
				colvarFK_EncargoSASE.AutoIncrement = False
				colvarFK_EncargoSASE.IsNullable = True
				colvarFK_EncargoSASE.IsPrimaryKey = False
				colvarFK_EncargoSASE.IsForeignKey = False
				colvarFK_EncargoSASE.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_EncargoSASE)
				Dim colvarFK_ReceitaNaoCobrada As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_ReceitaNaoCobrada.ColumnName = "FK_ReceitaNaoCobrada"
				colvarFK_ReceitaNaoCobrada.DataType = DbType.Int32
				colvarFK_ReceitaNaoCobrada.MaxLength = 0
				colvarFK_ReceitaNaoCobrada.AutoIncrement = False
				colvarFK_ReceitaNaoCobrada.IsNullable = True
				colvarFK_ReceitaNaoCobrada.IsPrimaryKey = False
				colvarFK_ReceitaNaoCobrada.IsForeignKey = False
				colvarFK_ReceitaNaoCobrada.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_ReceitaNaoCobrada)
				Dim colvarFK_FolhaCofreSASE As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_FolhaCofreSASE.ColumnName = "FK_FolhaCofreSASE"
				colvarFK_FolhaCofreSASE.DataType = DbType.Int32
				colvarFK_FolhaCofreSASE.MaxLength = 0
				colvarFK_FolhaCofreSASE.AutoIncrement = False
				colvarFK_FolhaCofreSASE.IsNullable = True
				colvarFK_FolhaCofreSASE.IsPrimaryKey = False
				colvarFK_FolhaCofreSASE.IsForeignKey = False
				colvarFK_FolhaCofreSASE.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_FolhaCofreSASE)
				Dim colvarFK_BalancoValorSASE As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFK_BalancoValorSASE.ColumnName = "FK_BalancoValorSASE"
				colvarFK_BalancoValorSASE.DataType = DbType.Int32
				colvarFK_BalancoValorSASE.MaxLength = 0
				colvarFK_BalancoValorSASE.AutoIncrement = False
				colvarFK_BalancoValorSASE.IsNullable = True
				colvarFK_BalancoValorSASE.IsPrimaryKey = False
				colvarFK_BalancoValorSASE.IsForeignKey = False
				colvarFK_BalancoValorSASE.IsReadOnly = False
				newSchema.Columns.Add(colvarFK_BalancoValorSASE)
				Dim colvarFk_SaldosIniciais As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				' This and the next three column names start with "Fk_", not "FK_". The Columns
				' structure and the property names keep that exact spelling, because values are
				' looked up by these strings.
				colvarFk_SaldosIniciais.ColumnName = "Fk_SaldosIniciais"
				colvarFk_SaldosIniciais.DataType = DbType.Int32
				colvarFk_SaldosIniciais.MaxLength = 0
				colvarFk_SaldosIniciais.AutoIncrement = False
				colvarFk_SaldosIniciais.IsNullable = True
				colvarFk_SaldosIniciais.IsPrimaryKey = False
				colvarFk_SaldosIniciais.IsForeignKey = False
				colvarFk_SaldosIniciais.IsReadOnly = False
				newSchema.Columns.Add(colvarFk_SaldosIniciais)
				Dim colvarFk_BalancoExistencias As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFk_BalancoExistencias.ColumnName = "Fk_BalancoExistencias"
				colvarFk_BalancoExistencias.DataType = DbType.Int32
				colvarFk_BalancoExistencias.MaxLength = 0
				colvarFk_BalancoExistencias.AutoIncrement = False
				colvarFk_BalancoExistencias.IsNullable = True
				colvarFk_BalancoExistencias.IsPrimaryKey = False
				colvarFk_BalancoExistencias.IsForeignKey = False
				colvarFk_BalancoExistencias.IsReadOnly = False
				newSchema.Columns.Add(colvarFk_BalancoExistencias)
				Dim colvarFk_AquisicaoBens As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFk_AquisicaoBens.ColumnName = "Fk_AquisicaoBens"
				colvarFk_AquisicaoBens.DataType = DbType.Int32
				colvarFk_AquisicaoBens.MaxLength = 0
				colvarFk_AquisicaoBens.AutoIncrement = False
				colvarFk_AquisicaoBens.IsNullable = True
				colvarFk_AquisicaoBens.IsPrimaryKey = False
				colvarFk_AquisicaoBens.IsForeignKey = False
				colvarFk_AquisicaoBens.IsReadOnly = False
				newSchema.Columns.Add(colvarFk_AquisicaoBens)
				Dim colvarFk_AbateBens As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarFk_AbateBens.ColumnName = "Fk_AbateBens"
				colvarFk_AbateBens.DataType = DbType.Int32
				colvarFk_AbateBens.MaxLength = 0
				colvarFk_AbateBens.AutoIncrement = False
				colvarFk_AbateBens.IsNullable = True
				colvarFk_AbateBens.IsPrimaryKey = False
				colvarFk_AbateBens.IsForeignKey = False
				colvarFk_AbateBens.IsReadOnly = False
				newSchema.Columns.Add(colvarFk_AbateBens)
				' AnoEncerrAnalitica and AnoEconomico are separate nullable Int32 columns. Each
				' reads NULL as 0 through its property, and neither is derived from the other
				' here.
				Dim colvarAnoEncerrAnalitica As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarAnoEncerrAnalitica.ColumnName = "AnoEncerrAnalitica"
				colvarAnoEncerrAnalitica.DataType = DbType.Int32
				colvarAnoEncerrAnalitica.MaxLength = 0
				colvarAnoEncerrAnalitica.AutoIncrement = False
				colvarAnoEncerrAnalitica.IsNullable = True
				colvarAnoEncerrAnalitica.IsPrimaryKey = False
				colvarAnoEncerrAnalitica.IsForeignKey = False
				colvarAnoEncerrAnalitica.IsReadOnly = False
				newSchema.Columns.Add(colvarAnoEncerrAnalitica)
				Dim colvarTipoEncerrAbertura As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarTipoEncerrAbertura.ColumnName = "TipoEncerrAbertura"
				colvarTipoEncerrAbertura.DataType = DbType.AnsiString
				colvarTipoEncerrAbertura.MaxLength = 50
				colvarTipoEncerrAbertura.AutoIncrement = False
				colvarTipoEncerrAbertura.IsNullable = True
				colvarTipoEncerrAbertura.IsPrimaryKey = False
				colvarTipoEncerrAbertura.IsForeignKey = False
				colvarTipoEncerrAbertura.IsReadOnly = False
				newSchema.Columns.Add(colvarTipoEncerrAbertura)
				' The last four columns, CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, are
				' declared like the others: nullable and not read-only. Insert and Update pass
				' them through their setters just as they do every other column.
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = False
				colvarCreatedOn.IsNullable = True
				colvarCreatedOn.IsPrimaryKey = False
				colvarCreatedOn.IsForeignKey = False
				colvarCreatedOn.IsReadOnly = False
				newSchema.Columns.Add(colvarCreatedOn)
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				colvarCreatedBy.DataType = DbType.AnsiString
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = False
				colvarCreatedBy.IsNullable = True
				colvarCreatedBy.IsPrimaryKey = False
				colvarCreatedBy.IsForeignKey = False
				colvarCreatedBy.IsReadOnly = False
				newSchema.Columns.Add(colvarCreatedBy)
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = False
				colvarModifiedOn.IsNullable = True
				colvarModifiedOn.IsPrimaryKey = False
				colvarModifiedOn.IsForeignKey = False
				colvarModifiedOn.IsReadOnly = False
				newSchema.Columns.Add(colvarModifiedOn)
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(newSchema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.AnsiString
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = False
				colvarModifiedBy.IsNullable = True
				colvarModifiedBy.IsPrimaryKey = False
				colvarModifiedBy.IsForeignKey = False
				colvarModifiedBy.IsReadOnly = False
				' ModifiedBy is the 39th and last Add. It matches Columns(38) in ModifiedByColumn
				' and the last argument of both Insert and Update.
				newSchema.Columns.Add(colvarModifiedBy)
				' BaseSchema is assigned only after all 39 columns have been added. The Schema
				' property therefore returns a complete column list once this call finishes.
				BaseSchema = newSchema
				' Registers the schema with the provider under the table name, so lookups of
				' "M_LancamentoPOC_2021" on that provider find this same column list.
				DataService.Providers("SubSonicProviderContabilidade").AddSchema("M_LancamentoPOC_2021", newSchema)
			End If
		End Sub

		''' <summary>
		''' Each call returns a new Query over the shared schema. Conditions added to one query do
		''' not affect another.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			' Schema is passed, not BaseSchema, so the table is built first if nothing has touched
			' it yet. The returned Query starts with no conditions.
			Return New Query(Schema)
		End Function
		#End Region

		#Region "Props"

		''' <summary>
		''' Each XmlAttribute name equals its database column name, so the serialized form uses the
		''' column names.
		''' </summary>
		<XmlAttribute("PK_LancamentoPOC")> _
		Public Property PK_LancamentoPOC() As Integer
			Get
				' PK_LancamentoPOC is the only column declared not nullable, which is why it is
				' read as Integer directly and has no HasValue property.
				Return GetColumnValue(Of Integer)(Columns.PK_LancamentoPOC)
			End Get
			Set(ByVal value As Integer)
				' The key setter is what lets Update target a row: Update assigns
				' varPK_LancamentoPOC through it before saving. On a new record the column is
				' AutoIncrement, so the database supplies the key.
				SetColumnValue(Columns.PK_LancamentoPOC, value)
			End Set
		End Property

		''' <summary>
		''' FK_Encargo is Columns(1) and the first argument of Insert. From here on, each column's
		''' Insert position equals its Columns index, because both follow the GetTableSchema order.
		''' </summary>
		<XmlAttribute("FK_Encargo")> _
		Public Property FK_Encargo() As Integer
			Get
				' NULL and a stored 0 both read as 0 here. Use FK_EncargoHasValue to tell them
				' apart. For example, a row with FK_Encargo NULL reads FK_Encargo = 0 and
				' FK_EncargoHasValue = False, while a row holding 0 reads 0 and True.
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Encargo)
				' storedValue is Nullable(Of Int32), so HasValue is False exactly when the column
				' is NULL. storedValue.Value is read only in the Else branch, where a value is
				' known to exist.
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' The setter stores the Integer as given, so it cannot write NULL. Clearing the
				' column takes FK_EncargoHasValue = False.
				SetColumnValue(Columns.FK_Encargo, value)
			End Set
		End Property

		''' <summary>
		''' The HasValue properties are XmlIgnore and the value properties are XmlAttribute. XML
		''' output therefore shows a NULL column as its default (0, False or 1900-01-01), and
		''' deserializing that XML sets the value, not NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EncargoHasValue() As Boolean
			Get
				' This getter reads the same nullable value as the FK_Encargo getter but reports
				' only whether it is NULL, without substituting 0.
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Encargo) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting True only fills an empty column, and it fills it with 0. If a value is
				' already stored it is left unchanged, so True never overwrites data. Setting
				' False always clears the column to NULL.
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Encargo) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_Encargo, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_Encargo, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("DataLancamento")> _
		Public Property DataLancamento() As Date
			Get
				Dim result As Date
				' A NULL date reads as 1 January 1900 instead of failing. Writing the returned
				' value back stores that 1900 date, so a NULL date that is read and saved again
				' becomes a real date. Check DataLancamentoHasValue first.
				Dim storedValue As Nullable(Of System.DateTime) = GetColumnValue(Of Nullable(Of System.DateTime))(Columns.DataLancamento)
				If Not storedValue.HasValue Then
					' For example, a row whose DataLancamento is NULL returns 1900-01-01 at
					' midnight here, and DataLancamentoHasValue returns False. A row holding any
					' real date returns that date unchanged, and the flag returns True.
					result = New DateTime(1900, 1, 1)
				Else
					result = storedValue.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				' Date is a value type, so this setter always stores a date. To store NULL, set
				' DataLancamentoHasValue to False.
				SetColumnValue(Columns.DataLancamento, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property DataLancamentoHasValue() As Boolean
			Get
				' Is Nothing on a Nullable(Of DateTime) is True exactly when it holds no value.
				' This therefore returns False for NULL, even though DataLancamento shows
				' 1900-01-01 for the same row.
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.DataLancamento) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' This fills an empty column with 1900-01-01, the same date the getter shows for
				' NULL. The visible value does not change; only DataLancamentoHasValue turns True.
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.DataLancamento) Is Nothing And value = True Then
					SetColumnValue(Columns.DataLancamento, New DateTime(1900, 1, 1))
				ElseIf value = False Then
					' Setting False clears the column to NULL even when it held a real date. The
					' getter then shows 1900-01-01.
					SetColumnValue(Columns.DataLancamento, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' String columns get no substitution and have no HasValue pair. Whatever GetColumnValue
		''' returns for NULL is handed back unchanged, unlike the numeric, Boolean and date
		''' properties.
		''' </summary>
		<XmlAttribute("CodigoTipoLancamento")> _
		Public Property CodigoTipoLancamento() As String
			Get
				Return GetColumnValue(Of String)(Columns.CodigoTipoLancamento)
			End Get
			Set(ByVal value As String)
				' The string is stored as given. Nothing here checks it against the 50-character
				' MaxLength declared in the schema.
				SetColumnValue(Columns.CodigoTipoLancamento, value)
			End Set
		End Property

		<XmlAttribute("NumeroLancamento")> _
		Public Property NumeroLancamento() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.NumeroLancamento)
				' A NULL NumeroLancamento and a stored 0 both read 0. Comparisons or ordering done
				' on this property therefore treat NULL rows as number 0.
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.NumeroLancamento, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property NumeroLancamentoHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.NumeroLancamento) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' For example, on a row holding 42, setting NumeroLancamentoHasValue = True
				' changes nothing. On a NULL row it stores 0, so NumeroLancamento reads 0 before
				' and after, and only the HasValue flag changes.
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.NumeroLancamento) Is Nothing And value = True Then
					SetColumnValue(Columns.NumeroLancamento, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.NumeroLancamento, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("DescricaoLancamento")> _
		Public Property DescricaoLancamento() As String
			Get
				Return GetColumnValue(Of String)(Columns.DescricaoLancamento)
			End Get
			Set(ByVal value As String)
				' The text is stored as given. The 255-character limit exists only in the schema;
				' this setter does not check it.
				SetColumnValue(Columns.DescricaoLancamento, value)
			End Set
		End Property

		<XmlAttribute("ContaPOC")> _
		Public Property ContaPOC() As String
			Get
				Return GetColumnValue(Of String)(Columns.ContaPOC)
			End Get
			Set(ByVal value As String)
				' Like the other string setters, this passes the value straight to SetColumnValue.
				' It does not trim the value or compare it with the 100-character MaxLength.
				SetColumnValue(Columns.ContaPOC, value)
			End Set
		End Property

		<XmlAttribute("ValorDebito")> _
		Public Property ValorDebito() As Double
			Get
				' NULL reads as 0, so a debit that was never recorded looks the same as a zero
				' debit. For example, a credit line with ValorDebito NULL and ValorCredito 150.0
				' reads ValorDebito = 0 and ValorCredito = 150, and ValorDebitoHasValue = False.
				Dim storedValue As Nullable(Of System.Double) = GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorDebito)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Double)
				' The Double is stored as given, in binary floating point. For example, 0.1 + 0.2
				' evaluates to 0.30000000000000004, so sums of ValorDebito can differ from decimal
				' arithmetic in the last digits.
				SetColumnValue(Columns.ValorDebito, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ValorDebitoHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorDebito) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorDebito) Is Nothing And value = True Then
					' On a NULL ValorDebito this stores zero, so ValorDebito still reads 0 and
					' only ValorDebitoHasValue turns True. A stored 150.0 is left as it is.
					SetColumnValue(Columns.ValorDebito, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.ValorDebito, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("ValorCredito")> _
		Public Property ValorCredito() As Double
			Get
				' Same rule as ValorDebito: NULL reads as 0, and ValorCreditoHasValue is the only
				' way to tell it from a stored 0.
				Dim storedValue As Nullable(Of System.Double) = GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorCredito)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Double)
				' Like ValorDebito, the value is stored as a Double exactly as given. Insert and
				' Update pass both amounts every time, so a line written through them always has
				' both columns set, one of them possibly 0.
				SetColumnValue(Columns.ValorCredito, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ValorCreditoHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorCredito) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Double))(Columns.ValorCredito) Is Nothing And value = True Then
					SetColumnValue(Columns.ValorCredito, 0)
				ElseIf value = False Then
					' False clears ValorCredito to NULL even when it held an amount. The getter
					' then reads 0, so only ValorCreditoHasValue shows that the value is gone.
					SetColumnValue(Columns.ValorCredito, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' FK_Escola is Columns(9) and the ninth argument of Insert. It follows the same pattern as
		''' FK_Encargo: NULL reads 0, and FK_EscolaHasValue tells NULL apart from a stored 0.
		''' </summary>
		<XmlAttribute("FK_Escola")> _
		Public Property FK_Escola() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Escola)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Escola, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_EscolaHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Escola) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_Escola) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_Escola, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_Escola, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("AnoEconomico")> _
		Public Property AnoEconomico() As Integer
			Get
				' A NULL fiscal year reads as 0. Code that filters or groups by AnoEconomico sees
				' such rows as year 0 unless it checks AnoEconomicoHasValue.
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEconomico)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' Setting 0 here writes a stored 0, which AnoEconomicoHasValue then reports as
				' True. Only the HasValue setter with False writes NULL.
				SetColumnValue(Columns.AnoEconomico, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property AnoEconomicoHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEconomico) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEconomico) Is Nothing And value = True Then
					' As with the other Integer columns, True on a NULL AnoEconomico stores 0. The
					' getter already showed 0, so the year that callers read does not change.
					SetColumnValue(Columns.AnoEconomico, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.AnoEconomico, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("AnulacaoDePK_LancamentoPOC")> _
		Public Property AnulacaoDePK_LancamentoPOC() As Integer
			Get
				' NULL reads as 0. PK_LancamentoPOC values are assigned by AutoIncrement, so 0
				' here is only a key if the database has issued one.
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnulacaoDePK_LancamentoPOC)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				' The value is stored without checking that a row with that PK_LancamentoPOC
				' exists. IsForeignKey is False in the schema for this column as well.
				SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property AnulacaoDePK_LancamentoPOCHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnulacaoDePK_LancamentoPOC) Is Nothing And value = True Then
					SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.AnulacaoDePK_LancamentoPOC, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_FolhaCofre")> _
		Public Property FK_FolhaCofre() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofre)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FolhaCofre, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_FolhaCofreHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofre) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofre) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_FolhaCofre, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_FolhaCofre, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("AlteracaoManual")> _
		Public Property AlteracaoManual() As Boolean
			Get
				' NULL reads as False, the same as a stored False. AlteracaoManualHasValue
				' distinguishes the two.
				Dim storedValue As Nullable(Of System.Boolean) = GetColumnValue(Of Nullable(Of System.Boolean))(Columns.AlteracaoManual)
				If Not storedValue.HasValue Then
					Return False
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Boolean)
				' True or False is stored as given. NULL can be restored only through
				' AlteracaoManualHasValue = False.
				SetColumnValue(Columns.AlteracaoManual, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property AlteracaoManualHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Boolean))(Columns.AlteracaoManual) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' Setting True on a NULL column stores False. AlteracaoManual therefore still
				' reads False afterwards, and only AlteracaoManualHasValue changes.
				If GetColumnValue(Of Nullable(Of System.Boolean))(Columns.AlteracaoManual) Is Nothing And value = True Then
					SetColumnValue(Columns.AlteracaoManual, False)
				ElseIf value = False Then
					' False clears the column even if it held True. AlteracaoManual then reads
					' False again.
					SetColumnValue(Columns.AlteracaoManual, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' From FK_ReqFundosMaterial through Fk_AbateBens, each property pair follows the
		''' FK_Encargo pattern. NULL reads 0, the setter stores the Integer given, and the HasValue
		''' pair tells NULL from a stored 0.
		''' </summary>
		<XmlAttribute("FK_ReqFundosMaterial")> _
		Public Property FK_ReqFundosMaterial() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosMaterial)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ReqFundosMaterial, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_ReqFundosMaterialHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosMaterial) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosMaterial) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_ReqFundosMaterial, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_ReqFundosMaterial, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_ReqFundosPessoal")> _
		Public Property FK_ReqFundosPessoal() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosPessoal)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ReqFundosPessoal, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_ReqFundosPessoalHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosPessoal) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReqFundosPessoal) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_ReqFundosPessoal, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_ReqFundosPessoal, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_GuiaMaterial")> _
		Public Property FK_GuiaMaterial() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaMaterial)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_GuiaMaterial, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_GuiaMaterialHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaMaterial) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaMaterial) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_GuiaMaterial, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_GuiaMaterial, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_GuiaPessoal")> _
		Public Property FK_GuiaPessoal() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaPessoal)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_GuiaPessoal, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_GuiaPessoalHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaPessoal) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_GuiaPessoal) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_GuiaPessoal, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_GuiaPessoal, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_FolhaVencimentos")> _
		Public Property FK_FolhaVencimentos() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaVencimentos)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FolhaVencimentos, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_FolhaVencimentosHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaVencimentos) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaVencimentos) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_FolhaVencimentos, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_FolhaVencimentos, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' FK_OrcamentoReceitaValor and FK_OrcamentoDespesaValor sit at Columns(19) and Columns(20)
		''' and are separate nullable integers. A line may hold both, either or neither, since
		''' nothing here ties them together.
		''' </summary>
		<XmlAttribute("FK_OrcamentoReceitaValor")> _
		Public Property FK_OrcamentoReceitaValor() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoReceitaValor)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_OrcamentoReceitaValor, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_OrcamentoReceitaValorHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoReceitaValor) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoReceitaValor) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_OrcamentoReceitaValor, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_OrcamentoReceitaValor, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_OrcamentoDespesaValor")> _
		Public Property FK_OrcamentoDespesaValor() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoDespesaValor)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_OrcamentoDespesaValor, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_OrcamentoDespesaValorHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoDespesaValor) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_OrcamentoDespesaValor) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_OrcamentoDespesaValor, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_OrcamentoDespesaValor, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_RelacaoNecessidade")> _
		Public Property FK_RelacaoNecessidade() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidade)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_RelacaoNecessidade, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_RelacaoNecessidadeHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidade) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidade) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_RelacaoNecessidade, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_RelacaoNecessidade, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_POCEAmortizacoes")> _
		Public Property FK_POCEAmortizacoes() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCEAmortizacoes)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_POCEAmortizacoes, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_POCEAmortizacoesHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCEAmortizacoes) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				' For example, setting FK_POCEAmortizacoesHasValue = True on a row holding 7
				' leaves 7 in place. On a NULL row it stores 0, and setting it to False afterwards
				' returns the column to NULL.
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCEAmortizacoes) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_POCEAmortizacoes, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_POCEAmortizacoes, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_POCECargaHorVenc")> _
		Public Property FK_POCECargaHorVenc() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCECargaHorVenc)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_POCECargaHorVenc, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_POCECargaHorVencHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCECargaHorVenc) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_POCECargaHorVenc) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_POCECargaHorVenc, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_POCECargaHorVenc, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' FK_RelacaoNecessidadeSASE is a separate column from FK_RelacaoNecessidade at
		''' Columns(21). Each is read and written on its own, and setting one never changes the
		''' other.
		''' </summary>
		<XmlAttribute("FK_RelacaoNecessidadeSASE")> _
		Public Property FK_RelacaoNecessidadeSASE() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidadeSASE)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_RelacaoNecessidadeSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidadeSASE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_RelacaoNecessidadeSASE) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_RelacaoNecessidadeSASE, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' FK_EncargoSASE, at Columns(25), is independent of FK_Encargo at Columns(1). Each has its
		''' own HasValue pair and its own Insert and Update argument.
		''' </summary>
		<XmlAttribute("FK_EncargoSASE")> _
		Public Property FK_EncargoSASE() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_EncargoSASE)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_EncargoSASE, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_EncargoSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_EncargoSASE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_EncargoSASE) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_EncargoSASE, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_EncargoSASE, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_ReceitaNaoCobrada")> _
		Public Property FK_ReceitaNaoCobrada() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReceitaNaoCobrada)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_ReceitaNaoCobrada, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_ReceitaNaoCobradaHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReceitaNaoCobrada) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_ReceitaNaoCobrada) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_ReceitaNaoCobrada, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_ReceitaNaoCobrada, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' FK_FolhaCofreSASE, at Columns(27), is stored apart from FK_FolhaCofre at Columns(12).
		''' NULL in either column reads 0 only through that column's own property.
		''' </summary>
		<XmlAttribute("FK_FolhaCofreSASE")> _
		Public Property FK_FolhaCofreSASE() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofreSASE)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_FolhaCofreSASE, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_FolhaCofreSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofreSASE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_FolhaCofreSASE) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_FolhaCofreSASE, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_FolhaCofreSASE, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("FK_BalancoValorSASE")> _
		Public Property FK_BalancoValorSASE() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_BalancoValorSASE)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_BalancoValorSASE, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property FK_BalancoValorSASEHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_BalancoValorSASE) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.FK_BalancoValorSASE) Is Nothing And value = True Then
					SetColumnValue(Columns.FK_BalancoValorSASE, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.FK_BalancoValorSASE, Nothing)
				End If
			End Set
		End Property

		''' <summary>
		''' The property name, the XmlAttribute name and the Columns field all keep the lower-case
		''' k. The XML attribute is therefore written and read as Fk_SaldosIniciais.
		''' </summary>
		<XmlAttribute("Fk_SaldosIniciais")> _
		Public Property Fk_SaldosIniciais() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_SaldosIniciais)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_SaldosIniciais, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property Fk_SaldosIniciaisHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_SaldosIniciais) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_SaldosIniciais) Is Nothing And value = True Then
					SetColumnValue(Columns.Fk_SaldosIniciais, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.Fk_SaldosIniciais, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("Fk_BalancoExistencias")> _
		Public Property Fk_BalancoExistencias() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_BalancoExistencias)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_BalancoExistencias, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property Fk_BalancoExistenciasHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_BalancoExistencias) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_BalancoExistencias) Is Nothing And value = True Then
					SetColumnValue(Columns.Fk_BalancoExistencias, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.Fk_BalancoExistencias, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("Fk_AquisicaoBens")> _
		Public Property Fk_AquisicaoBens() As Integer
			Get
				' Fk_AquisicaoBens, at Columns(31), and Fk_AbateBens, at Columns(32), are separate
				' nullable integers. An Insert or Update from read values turns a NULL in either
				' into a stored 0.
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AquisicaoBens)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_AquisicaoBens, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property Fk_AquisicaoBensHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AquisicaoBens) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AquisicaoBens) Is Nothing And value = True Then
					SetColumnValue(Columns.Fk_AquisicaoBens, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.Fk_AquisicaoBens, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("Fk_AbateBens")> _
		Public Property Fk_AbateBens() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AbateBens)
				If Not storedValue.HasValue Then
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_AbateBens, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property Fk_AbateBensHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AbateBens) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.Fk_AbateBens) Is Nothing And value = True Then
					SetColumnValue(Columns.Fk_AbateBens, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.Fk_AbateBens, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("AnoEncerrAnalitica")> _
		Public Property AnoEncerrAnalitica() As Integer
			Get
				Dim storedValue As Nullable(Of System.Int32) = GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEncerrAnalitica)
				If Not storedValue.HasValue Then
					' NULL reads 0, as it does for AnoEconomico. Code that compares the two years
					' must check both HasValue properties before comparing the two results.
					Return 0
				Else
					Return storedValue.Value
				End If
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.AnoEncerrAnalitica, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property AnoEncerrAnaliticaHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEncerrAnalitica) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.Int32))(Columns.AnoEncerrAnalitica) Is Nothing And value = True Then
					SetColumnValue(Columns.AnoEncerrAnalitica, 0)
				ElseIf value = False Then
					SetColumnValue(Columns.AnoEncerrAnalitica, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("TipoEncerrAbertura")> _
		Public Property TipoEncerrAbertura() As String
			Get
				Return GetColumnValue(Of String)(Columns.TipoEncerrAbertura)
			End Get
			Set(ByVal value As String)
				' TipoEncerrAbertura is text limited to 50 characters in the schema. It is stored
				' without any check against that limit.
				SetColumnValue(Columns.TipoEncerrAbertura, value)
			End Set
		End Property

		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As Date
			Get
				Dim result As Date
				' Same 1900-01-01 substitution as DataLancamento. Insert and Update write
				' CreatedOn through this setter, so a value read from a NULL row and passed on is
				' stored as 1900-01-01.
				Dim storedValue As Nullable(Of System.DateTime) = GetColumnValue(Of Nullable(Of System.DateTime))(Columns.CreatedOn)
				If Not storedValue.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = storedValue.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				' Insert and Update pass varCreatedOn through this setter. A Date always holds a
				' value, so this setter never clears the column; only CreatedOnHasValue = False
				' does.
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.CreatedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.CreatedOn) Is Nothing And value = True Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				ElseIf value = False Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				' CreatedBy is an ordinary 250-character text column here. Insert and Update set
				' it from varCreatedBy in addition to passing a user name to Save.
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property

		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As Date
			Get
				Dim result As Date
				' Same 1900-01-01 substitution as CreatedOn. It is written the same way by Insert
				' and Update.
				Dim storedValue As Nullable(Of System.DateTime) = GetColumnValue(Of Nullable(Of System.DateTime))(Columns.ModifiedOn)
				If Not storedValue.HasValue Then
					result = New DateTime(1900, 1, 1)
				Else
					result = storedValue.Value
				End If
				Return result
			End Get
			Set(ByVal value As Date)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property

		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
				' As with CreatedOnHasValue, this is the only way to tell a NULL ModifiedOn from a
				' stored 1900-01-01, since both read the same through ModifiedOn.
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.ModifiedOn) Is Nothing Then
					Return False
				Else
					Return True
				End If
			End Get
			Set(ByVal value As Boolean)
				If GetColumnValue(Of Nullable(Of System.DateTime))(Columns.ModifiedOn) Is Nothing And value = True Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				ElseIf value = False Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				End If
			End Set
		End Property

		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				' ModifiedBy is 250-character text like CreatedBy and is stored without a length
				' check. It is the last column and the last argument of both Insert and Update.
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property

		#End Region

		#Region "Insert and Update"
		''' <summary>
		''' Takes every column except the key, in schema order. There are no optional parameters, so
		''' every caller supplies all 38 values.
		''' </summary>
		Public Shared Sub Insert(
		varFK_Encargo As Integer,
		varDataLancamento As DateTime,
		varCodigoTipoLancamento As String,
		varNumeroLancamento As Integer,
		varDescricaoLancamento As String,
		varContaPOC As String,
		varValorDebito As Double,
		varValorCredito As Double,
		varFK_Escola As Integer,
		varAnoEconomico As Integer,
		varAnulacaoDePK_LancamentoPOC As Integer,
		varFK_FolhaCofre As Integer,
		varAlteracaoManual As Boolean,
		varFK_ReqFundosMaterial As Integer,
		varFK_ReqFundosPessoal As Integer,
		varFK_GuiaMaterial As Integer,
		varFK_GuiaPessoal As Integer,
		varFK_FolhaVencimentos As Integer,
		varFK_OrcamentoReceitaValor As Integer,
		varFK_OrcamentoDespesaValor As Integer,
		varFK_RelacaoNecessidade As Integer,
		varFK_POCEAmortizacoes As Integer,
		varFK_POCECargaHorVenc As Integer,
		varFK_RelacaoNecessidadeSASE As Integer,
		varFK_EncargoSASE As Integer,
		varFK_ReceitaNaoCobrada As Integer,
		varFK_FolhaCofreSASE As Integer,
		varFK_BalancoValorSASE As Integer,
		varFk_SaldosIniciais As Integer,
		varFk_BalancoExistencias As Integer,
		varFk_AquisicaoBens As Integer,
		varFk_AbateBens As Integer,
		varAnoEncerrAnalitica As Integer,
		varTipoEncerrAbertura As String,
		varCreatedOn As DateTime,
		varCreatedBy As String,
		varModifiedOn As DateTime,
		varModifiedBy As String)
			' The new record gets SetDefaults and is marked new, so Save inserts a row. Each
			' argument then replaces the corresponding default.
			Dim newItem As New M_LancamentoPOC_2021()
			' As in Update, non-string arguments are stored as given, so no column can be left
			' NULL through Insert. Callers with no value for a foreign key pass 0, and 0 is what
			' is saved. DataLancamento, CreatedOn and ModifiedOn are always written with whatever
			' date is passed.
			newItem.FK_Encargo = varFK_Encargo
			' The assignments follow the parameter order, which is the GetTableSchema order. Each
			' goes through the public property setter, the same path a caller takes when editing a
			' loaded record.
			newItem.DataLancamento = varDataLancamento
			newItem.CodigoTipoLancamento = varCodigoTipoLancamento
			newItem.NumeroLancamento = varNumeroLancamento
			newItem.DescricaoLancamento = varDescricaoLancamento
			newItem.ContaPOC = varContaPOC
			' Both amounts are set on every insert. A debit line with no credit passes 0 for
			' varValorCredito, and the row then holds 0 there, not NULL, with ValorCreditoHasValue
			' reading True.
			newItem.ValorDebito = varValorDebito
			newItem.ValorCredito = varValorCredito
			newItem.FK_Escola = varFK_Escola
			newItem.AnoEconomico = varAnoEconomico
			newItem.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
			newItem.FK_FolhaCofre = varFK_FolhaCofre
			' AlteracaoManual is a Boolean argument, so a row inserted here always holds True or
			' False in this column, never NULL.
			newItem.AlteracaoManual = varAlteracaoManual
			newItem.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
			newItem.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
			newItem.FK_GuiaMaterial = varFK_GuiaMaterial
			newItem.FK_GuiaPessoal = varFK_GuiaPessoal
			newItem.FK_FolhaVencimentos = varFK_FolhaVencimentos
			newItem.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
			newItem.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
			newItem.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
			newItem.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
			newItem.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
			newItem.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
			newItem.FK_EncargoSASE = varFK_EncargoSASE
			newItem.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
			newItem.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
			newItem.FK_BalancoValorSASE = varFK_BalancoValorSASE
			' The four Fk_ assignments keep the lower-case k of the property names, which match
			' the column names declared in GetTableSchema.
			newItem.Fk_SaldosIniciais = varFk_SaldosIniciais
			newItem.Fk_BalancoExistencias = varFk_BalancoExistencias
			newItem.Fk_AquisicaoBens = varFk_AquisicaoBens
			newItem.Fk_AbateBens = varFk_AbateBens
			newItem.AnoEncerrAnalitica = varAnoEncerrAnalitica
			newItem.TipoEncerrAbertura = varTipoEncerrAbertura
			' CreatedOn and ModifiedOn take their DateTime arguments as given. A DateTime cannot
			' be Nothing, so passing Nothing from Visual Basic gives DateTime.MinValue, and that
			' value is what reaches the setter.
			newItem.CreatedOn = varCreatedOn
			newItem.CreatedBy = varCreatedBy
			newItem.ModifiedOn = varModifiedOn
			newItem.ModifiedBy = varModifiedBy

			' HttpContext.Current is Nothing outside an ASP.NET request, for example on a
			' background thread or in a non-web host. In that case the name passed to Save comes
			' from the thread's current principal instead of the request user.
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				' Within a request, Save receives the identity name of the current request's user.
				newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				' Outside a request, the thread principal supplies the name. In a console or
				' service host, this is whatever principal the calling thread carries.
				newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		''' <summary>
		''' The key comes first, followed by the same 38 values in the same order as Insert. A new
		''' column has to be added to both signatures and both assignment lists.
		''' </summary>
		Public Shared Sub Update(
		varPK_LancamentoPOC As Integer,
		varFK_Encargo As Integer,
		varDataLancamento As DateTime,
		varCodigoTipoLancamento As String,
		varNumeroLancamento As Integer,
		varDescricaoLancamento As String,
		varContaPOC As String,
		varValorDebito As Double,
		varValorCredito As Double,
		varFK_Escola As Integer,
		varAnoEconomico As Integer,
		varAnulacaoDePK_LancamentoPOC As Integer,
		varFK_FolhaCofre As Integer,
		varAlteracaoManual As Boolean,
		varFK_ReqFundosMaterial As Integer,
		varFK_ReqFundosPessoal As Integer,
		varFK_GuiaMaterial As Integer,
		varFK_GuiaPessoal As Integer,
		varFK_FolhaVencimentos As Integer,
		varFK_OrcamentoReceitaValor As Integer,
		varFK_OrcamentoDespesaValor As Integer,
		varFK_RelacaoNecessidade As Integer,
		varFK_POCEAmortizacoes As Integer,
		varFK_POCECargaHorVenc As Integer,
		varFK_RelacaoNecessidadeSASE As Integer,
		varFK_EncargoSASE As Integer,
		varFK_ReceitaNaoCobrada As Integer,
		varFK_FolhaCofreSASE As Integer,
		varFK_BalancoValorSASE As Integer,
		varFk_SaldosIniciais As Integer,
		varFk_BalancoExistencias As Integer,
		varFk_AquisicaoBens As Integer,
		varFk_AbateBens As Integer,
		varAnoEncerrAnalitica As Integer,
		varTipoEncerrAbertura As String,
		varCreatedOn As DateTime,
		varCreatedBy As String,
		varModifiedOn As DateTime,
		varModifiedBy As String)
			' No row is loaded first. The record is built only from the arguments, so each column
			' is set to what the caller passes, including CreatedOn and CreatedBy. Nothing is
			' merged with what is already stored.
			Dim newItem As New M_LancamentoPOC_2021()
			' Every other column is overwritten from the arguments. To change only ContaPOC, for
			' example, a caller first loads the row, for instance with New
			' M_LancamentoPOC_2021(key), and passes its current values for the other 37 columns.
			newItem.PK_LancamentoPOC = varPK_LancamentoPOC
			' Every Integer, Double, Boolean and DateTime argument goes through a property setter
			' that stores the value exactly as given, so this method cannot write NULL. Suppose a
			' caller reads a row whose FK_Encargo is NULL, gets 0 from the getter, and passes that
			' 0 back here: the row then holds 0, not NULL.
			newItem.FK_Encargo = varFK_Encargo
			newItem.DataLancamento = varDataLancamento
			newItem.CodigoTipoLancamento = varCodigoTipoLancamento
			newItem.NumeroLancamento = varNumeroLancamento
			newItem.DescricaoLancamento = varDescricaoLancamento
			newItem.ContaPOC = varContaPOC
			newItem.ValorDebito = varValorDebito
			newItem.ValorCredito = varValorCredito
			newItem.FK_Escola = varFK_Escola
			newItem.AnoEconomico = varAnoEconomico
			' Passing 0 for varAnulacaoDePK_LancamentoPOC stores 0. After an Update built from
			' read values, a NULL reference therefore becomes 0, and
			' AnulacaoDePK_LancamentoPOCHasValue turns True.
			newItem.AnulacaoDePK_LancamentoPOC = varAnulacaoDePK_LancamentoPOC
			newItem.FK_FolhaCofre = varFK_FolhaCofre
			newItem.AlteracaoManual = varAlteracaoManual
			newItem.FK_ReqFundosMaterial = varFK_ReqFundosMaterial
			newItem.FK_ReqFundosPessoal = varFK_ReqFundosPessoal
			newItem.FK_GuiaMaterial = varFK_GuiaMaterial
			newItem.FK_GuiaPessoal = varFK_GuiaPessoal
			newItem.FK_FolhaVencimentos = varFK_FolhaVencimentos
			newItem.FK_OrcamentoReceitaValor = varFK_OrcamentoReceitaValor
			newItem.FK_OrcamentoDespesaValor = varFK_OrcamentoDespesaValor
			newItem.FK_RelacaoNecessidade = varFK_RelacaoNecessidade
			newItem.FK_POCEAmortizacoes = varFK_POCEAmortizacoes
			newItem.FK_POCECargaHorVenc = varFK_POCECargaHorVenc
			newItem.FK_RelacaoNecessidadeSASE = varFK_RelacaoNecessidadeSASE
			newItem.FK_EncargoSASE = varFK_EncargoSASE
			newItem.FK_ReceitaNaoCobrada = varFK_ReceitaNaoCobrada
			newItem.FK_FolhaCofreSASE = varFK_FolhaCofreSASE
			newItem.FK_BalancoValorSASE = varFK_BalancoValorSASE
			newItem.Fk_SaldosIniciais = varFk_SaldosIniciais
			newItem.Fk_BalancoExistencias = varFk_BalancoExistencias
			newItem.Fk_AquisicaoBens = varFk_AquisicaoBens
			newItem.Fk_AbateBens = varFk_AbateBens
			newItem.AnoEncerrAnalitica = varAnoEncerrAnalitica
			newItem.TipoEncerrAbertura = varTipoEncerrAbertura
			newItem.CreatedOn = varCreatedOn
			' CreatedBy is overwritten like every other column. A caller that wants to keep the
			' original creator must pass the value it read from the row.
			newItem.CreatedBy = varCreatedBy
			newItem.ModifiedOn = varModifiedOn
			newItem.ModifiedBy = varModifiedBy
			' The constructor above calls MarkNew. Without this line, Save would insert a new row
			' with these values instead of updating the row whose key is varPK_LancamentoPOC.
			newItem.IsNew = False

			' Same choice of user name as in Insert: the request user when there is an HTTP
			' context, otherwise the thread principal.
			If (System.Web.HttpContext.Current IsNot Nothing) Then
				newItem.Save(System.Web.HttpContext.Current.User.Identity.Name)
			Else
				newItem.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			End If
		End Sub

		#End Region

		#Region "Typed Columns"
		''' <summary>
		''' Every typed column property reads the schema by position. Index N must therefore be the
		''' position at which GetTableSchema adds that column: PK_LancamentoPOC is added first and
		''' is Columns(0), and ModifiedBy is added thirty-ninth and is Columns(38). If a column is
		''' inserted, removed or moved in GetTableSchema, every property after it points at the
		''' wrong column, and nothing reports the mismatch.
		''' </summary>
		Public Shared ReadOnly Property PK_LancamentoPOCColumn() As TableSchema.TableColumn
			Get
				' Columns(0) is the primary key, added first in GetTableSchema.
				Return Schema.Columns(0)
			End Get
		End Property

		''' <summary>
		''' Columns(1) is FK_Encargo, the second Add in GetTableSchema. Each index from here to 38
		''' equals the column's position in the Insert argument list.
		''' </summary>
		Public Shared ReadOnly Property FK_EncargoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property

		Public Shared ReadOnly Property DataLancamentoColumn() As TableSchema.TableColumn
			Get
				' A Query condition on this column compares stored values. Filtering for
				' 1900-01-01 therefore does not match NULL rows, even though the DataLancamento
				' property reads that date for them.
				Return Schema.Columns(2)
			End Get
		End Property

		Public Shared ReadOnly Property CodigoTipoLancamentoColumn() As TableSchema.TableColumn
			Get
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
				' In a Query, ValorDebito = 0 does not match rows where the column is NULL, even
				' though the property reads 0 for them. The same holds for ValorCredito at index
				' 8.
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
				' A Query on AnoEconomico sees NULL rows as NULL, not as the year 0 that the
				' property reports. Filters and groupings built here can therefore differ from
				' ones built on property values.
				Return Schema.Columns(10)
			End Get
		End Property

		Public Shared ReadOnly Property AnulacaoDePK_LancamentoPOCColumn() As TableSchema.TableColumn
			Get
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
				' Index 13 is AlteracaoManual, the only Boolean column. A Query condition on False
				' does not match NULL rows, which the property reads as False.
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
				' Index 29 is the first of the four Fk_ columns. Indices 29 to 32 cover
				' Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens and Fk_AbateBens, in
				' that order.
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
				' Indices 35 to 38 are CreatedOn, CreatedBy, ModifiedOn and ModifiedBy, the last
				' four Adds in GetTableSchema.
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
				' Columns(38) is the last of the 39 columns added. The count here must equal the
				' number added in GetTableSchema.
				Return Schema.Columns(38)
			End Get
		End Property

		#End Region

		#Region "Columns Struct"
		''' <summary>
		''' Each string here must equal a ColumnName set in GetTableSchema, including letter case.
		''' The property getters and setters look values up by these strings, not by position.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member; every other
			''' member here is Shared.
			''' </summary>
			Public x As Integer
			''' <summary>
			''' These are Shared fields, not constants. The value each one holds at run time is the
			''' name every instance uses for lookups.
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
			''' <summary>
			''' Both the field name and the string contain the underscore before LancamentoPOC. This
			''' matches the ColumnName in GetTableSchema, not the local variable name used there.
			''' </summary>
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
			''' This field and the next three keep the Fk_ spelling that GetTableSchema gives these
			''' columns. The property getters and setters use these strings, so the spelling must
			''' match that ColumnName.
			''' </summary>
			Public Shared Fk_SaldosIniciais As String = "Fk_SaldosIniciais"
			Public Shared Fk_BalancoExistencias As String = "Fk_BalancoExistencias"
			Public Shared Fk_AquisicaoBens As String = "Fk_AquisicaoBens"
			Public Shared Fk_AbateBens As String = "Fk_AbateBens"
			Public Shared AnoEncerrAnalitica As String = "AnoEncerrAnalitica"
			Public Shared TipoEncerrAbertura As String = "TipoEncerrAbertura"
			Public Shared CreatedOn As String = "CreatedOn"
			Public Shared CreatedBy As String = "CreatedBy"
			Public Shared ModifiedOn As String = "ModifiedOn"
			''' <summary>
			''' ModifiedBy is the 39th name. The number of fields here, the number of Add calls in
			''' GetTableSchema, and the highest typed column index plus one must all equal 39.
			''' </summary>
			Public Shared ModifiedBy As String = "ModifiedBy"
		End Structure
		#End Region

	End Class
End Namespace
