''' <summary>
''' Update step for the accounting data. ChildRun calls UpdateContasPOC_Ativo_NAtivo on account
''' 6628, registers codes 66281 and 66282, and then passes a column map for M_ReceitasNaoCobradas to
''' the inherited CriaTabela. Run, the IUpdateBD entry point, delegates to the inherited MotherRun.
''' Version and CreatedOn return fixed values for this step.
''' </summary>
Class Cont_2012099 : Inherits AtualizacaoHelper : Implements IUpdateBD

	Public Overrides Sub ChildRun(pkEscola As Integer)

		'Atualiza Plano Oficial de Contabilidade'
		'-----------------------------------------------
		Global.ContabilidadeDAL.DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6628", 0, "2012.099", 0)
		' Each new code is 6628 with one more digit. Both get 1 and True and the same 2012.099 tag
		' that Version returns, while 6628 itself was passed 0 in both numeric arguments.
		Global.ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("66281", "Livros", 1, "2012.099", True)
		Global.ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("66282", "Outras", 1, "2012.099", True)
		'-----------------------------------------------


		Dim campos As New Dictionary(Of String, String)
		campos.Clear()

		' Keys are column names and values are SQL type text, with every column nullable. The key
		' name goes to CriaTabela separately. A repeated key here overwrites rather than throws.
		campos("FK_Escola") = "INT NULL"
		campos("AnoEconomico") = "INT NULL"
		campos("NumeroRecebimento") = "INT NULL"
		campos("DataReceita") = "DATETIME NULL"
		campos("NIFCliente") = "VARCHAR(50) NULL"
		campos("NomeCliente") = "VARCHAR(255) NULL"
		campos("NumeroColunaFolhaCofre") = "INT NULL"
		campos("FK_RubricaOrcamental") = "INT NULL"
		campos("ClassificacaoReceita") = "VARCHAR(100) NULL"
		campos("FonteFinanciamento") = "INT NULL"
		campos("Atividade") = "INT NULL"
		campos("MontanteCobrado") = "FLOAT NULL"
		campos("RegistoASE") = "BIT NULL"
		campos("FK_SetorASE") = "INT NULL"
		campos("NumPropDREASE") = "INT NULL"
		campos("FK_TipoMovimentoFolhaCofreASE") = "INT NULL"
		campos("FK_FolhaCofre") = "INT NULL"
		campos("FK_FolhaCofreASE") = "INT NULL"
		campos("FK_RequisicaoFundos") = "INT NULL"
		campos("DataLiquidacao") = "DATETIME NULL"
		campos("Observacoes") = "VARCHAR(500) NULL"

		CriaTabela("M_ReceitasNaoCobradas", campos, "PK_ReceitaNaoCobrada")


	End Sub

	Public Overrides Function Version() As String
		Return "2012.099"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2015, 10, 19, 15, 30, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
