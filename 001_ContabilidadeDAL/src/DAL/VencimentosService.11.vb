' Holds two queries on the Pessoal connection whose SQL is assembled from InovarDal table and
' column names, with caller values sent as parameters. GetValorTotalReqFundos sums seven Activ
' value columns over the rubric lines of one funds requisition.
' GetDescontosFolhasVencPagasNoMes_ComFF finds the FolhasVencimentosDescricao entries paid in a
' month. For each funding source, it then has UtilVencimentosFolhas build the sheet and its
' discounts, and totals the discounts of the paid entries only. Neither method keeps state between
' calls.
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarServices
Imports InovarServices.DALDTOs
Imports InovarServices.Pessoal
Imports TribunalContasModels.ViewModels
Imports ContabilidadeDAL.DTO
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
	Partial Public Class VencimentosService

	End Class
End Namespace


Namespace DAL
	Public Class VencimentosServiceNew

		''' <summary>
		''' Every rubric line joined to the requisition with this number, year and FF contributes to
		''' the result. The result goes through UtilService.Arredonda with 2, and 0 is returned when
		''' no row comes back.
		''' </summary>
		Public Function GetValorTotalReqFundos(AnoEconomico As Integer, FF As String, NumRequisicao As Integer) As Double

			' The seven columns are added per row before SUM. Under standard SQL, a row with a
			' NULL in any of them yields NULL, and SUM skips that row.
			Dim sel = "SELECT SUM(" & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ190ValorColumn.QualifiedName & " + " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ191ValorColumn.QualifiedName & " + " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ192ValorColumn.QualifiedName & " + " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ197ValorColumn.QualifiedName & " "

			sel &= "+ " & InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ198ValorColumn.QualifiedName & " + " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ199ValorColumn.QualifiedName & " + " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Activ957ValorColumn.QualifiedName & ") AS Total "

			sel &= "FROM " & InovarDal.DALPESSOAL.Tables.RequisicaoFundosRubrica & " INNER JOIN "
			sel &= InovarDal.DALPESSOAL.Tables.RequisicaoFundo & " ON " & _
				InovarDal.DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & " = " & _
				InovarDal.DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " "

			sel &= "WHERE (" & InovarDal.DALPESSOAL.RequisicaoFundo.NumeroRequisicaoColumn.QualifiedName & " = @NumRequisicao) AND " & _
				"(" & InovarDal.DALPESSOAL.RequisicaoFundo.AnoColumn.QualifiedName & " = @AnoEconomico) AND " & _
				"(" & InovarDal.DALPESSOAL.RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "

			Dim dt = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, sel, SQL.Parameter("NumRequisicao", NumRequisicao), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("FF", FF))
			If dt.Rows.Count > 0 Then
				Return UtilService.Arredonda(dt.Rows(0).Try(Of Double)("Total", 0), 2)
			End If

			Return 0

		End Function

		''' <summary>
		''' Returns one entry per FonteFinanciamento found, keyed by its text, and an empty
		''' dictionary when nothing matched.
		''' </summary>
		Public Function GetDescontosFolhasVencPagasNoMes_ComFF(IDEscola As Integer, Ano As Integer, MesPagamento As Integer) As Dictionary(Of String, Double)

			Dim resultado As New Dictionary(Of String, Double)

			Dim sel$

			'C.1. Ver as diferentes FF das folhas pagas neste mes
			'C.2. PAra cada FF processa a folha de vencimentos e calcula os vencimentos, e os descontos. 
			'C.3. Filtra os descontos que foram efetuados nos vencimentos pagos neste mes
			sel = ""
			sel &= "SELECT " & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & ", " & InovarDal.DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
			sel &= "FROM " & InovarDal.DALPESSOAL.Tables.FolhasVencimento & "  INNER JOIN "
			sel &= " " & InovarDal.DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & InovarDal.DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos & " = " & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.Columns.Fk_FolhaVencimentos & " "
			' Both the sheet's Ano and the payment year must equal Ano, so a sheet of one year
			' paid in the next is not picked up.
			sel &= "WHERE (" & InovarDal.DALPESSOAL.FolhasVencimento.Columns.Ano & " = @Ano) AND (YEAR(" & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @Ano) AND (MONTH(" & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento & ") = @MesPagamento) "

			' Only entries whose three EntidadePatronal flags are all 0 are kept. GROUP BY yields
			' one row per entry and FF pair.
			sel &= " AND (" & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalADSEColumn.QualifiedName & " = 0) AND (" & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalCGAColumn.QualifiedName & " = 0) AND (" & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.EntidadePatronalSSColumn.QualifiedName & " = 0) "
			sel &= "GROUP BY " & InovarDal.DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & ", " & InovarDal.DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
			Dim dtFFs = SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, sel, SQL.Parameter("Ano", Ano), SQL.Parameter("MesPagamento", MesPagamento))
			If dtFFs.Rows.Count = 0 Then
				Return resultado
			End If

			'C.1. Ver as diferentes FF das folhas pagas neste mes
			Dim FFs = dtFFs.ColumnAsList(Of String)("FonteFinanciamento").Distinct.ToList
			Dim lVencPagos = CType(dtFFs.Distinct("Pk_FolhasVencimentosDescricao"), IEnumerable(Of Integer)).ToList

			'C.2. PAra cada FF processa a folha de vencimentos e calcula os vencimentos, e os descontos.
			For Each FF As String In FFs

				' CInt requires each FF text to be numeric; otherwise an InvalidCastException ends
				' the whole call. The discount calculation receives the sheet just built, and 1 in
				' its first argument.
				Dim FolhaVenc = New UtilVencimentosFolhas().DaDadosFolhaVencimentos(IDEscola, Ano, MesPagamento, CInt(FF), True, False, False, True)
				Dim Descontos_FolhaVenc = New UtilVencimentosFolhas().CalculaFolhasVencimentosDescontos(1, Ano, MesPagamento, CInt(FF), True, False, False, FolhaVenc)

				'C.3. Filtra os descontos que foram efetuados nos vencimentos pagos neste mes
				Dim TotalDesconto = 0.0
				For Each vencimento In FolhaVenc.FolhaVenc_Descricao
					Dim pk_venc As Integer = vencimento.PK_FolhaVencDescricao
					If Not lVencPagos.Contains(pk_venc) Then Continue For

					' Find returns only the first discount record for the entry, and an entry with
					' no record adds nothing.
					Dim desc = Descontos_FolhaVenc.Find(Function(Y) Y.FK_FolhaVencimentosDescricao = pk_venc)
					If desc Is Nothing Then Continue For

					TotalDesconto += desc.Total_Descontos
				Next

				' Since FFs is distinct, Add never meets a duplicate key here.
				resultado.Add(FF, UtilService.Arredonda(TotalDesconto, 2))

			Next

			Return resultado

		End Function

	End Class
End Namespace
