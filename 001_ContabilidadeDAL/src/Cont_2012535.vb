' Applies a fixed set of revenue-budget corrections for economic year 2023, all under the log tag
' held in _LogVersao. ChildRun renames a state revenue rubric and moves budget revenue lines
' between rubrics for chosen funding sources. It then reloads the revenue rubric list and
' refreshes the state revenue rubrics from it. Next it renames descriptions, and it ends by
' deactivating zero-valued budget lines whose rubric is no longer in that list. Each database step
' goes through ActualizacoesFuncoes or SQL.X. The rubric moves run before the list-based steps,
' and deactivation runs only once the moves and renames are done.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012535
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	''' <summary>
	''' Written into the modifiedby columns of every row this update changes; Cont_2012538 later
	''' selects rows by this exact text.
	''' </summary>
	Private _LogVersao As String = "Atualizacao 2012.535"

	Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

		'Agricola Desenvolvimento rural e das florestas
		ActualizacoesFuncoes.UpdateRubricaDescricaoReceitaEstado("09.04.03.00.00", "Transferências Capital - Adm. Central", "10.03.01.00.00", 2023, _LogVersao)

		'Trocar rubrica das fontes de financiamento 
		'09.04.03.00.00 Transferências Capital - Adm. Central
		' pelo 
		'10.03.01.00.00 Sobeja consignada aos serviços e fundos autonomos
		'Altera a rubrica da receita no orçamento para a ff 1.1.1.7
		ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311017, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)
		'Altera a rubrica da receita no orçamento para a ff 1.1.5
		ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311095, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)
		'Altera a rubrica da receita no orçamento para a ff 1.1.6
		ActualizacoesFuncoes.SustituiRubricaOrcamentoReceita(2023, 311096, "10.03.01.00.00", "09.04.03.00.00", _LogVersao)

		' Moves budget lines to their new rubrics before the rubric list is read, so the checks
		' below see the moved rows.
		TrocaRubricasCorrigeLancamentosOrcReceita()

		Dim fsvc As New AnoEconomicoConfService2
		Dim lstDTO2019 As List(Of DTORubricasReceita2019) = fsvc.GetListaRubricasReceita2019(2023)

		' Only numeric funding-source codes are kept, and each appears once; this list decides
		' which sources the update and deactivation steps visit.
		Dim lstFFverificaReceita2019 As List(Of String) = (From x As DTORubricasReceita2019 In lstDTO2019
										  Where IsNumeric(x._FF)
										  Select x._FF).Distinct.ToList


		ActualizacoesFuncoes.AtualizaRubricasReceitasEstado(2023, _LogVersao, lstDTO2019, lstFFverificaReceita2019, True, True)

		' The three renames all use the same three funding sources, which are fixed inside
		' AlteraNomeRubricasFF111's SQL.
		AlteraNomeRubricasFF111(2023, "06.03.01.DP.00", "Rec. próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral - Pessoal")
		AlteraNomeRubricasFF111(2023, "06.03.01.OD.00", "próprias escolas/Agrup. escolas -Outras/Estado/Adm. Ctral;Outras/Estado/Adm. Ctral")
		AlteraNomeRubricasFF111(2023, "09.04.03.00.00", "Rec. próprias escolas/Agrup. escolas - Adm. Pública-Adm. central-Estado")


		' Must stay last: it compares the database against lstDTO2019 after all moves and renames
		' above.
		DesativaRubricasOrcamentoReceita(2023, _LogVersao, lstDTO2019,lstFFverificaReceita2019)

	End Sub

	''' <summary>
	''' Sets the description on every budget revenue value row with the given rubric and year for
	''' funding sources 311017, 311095 and 311096, and stamps modifiedon and modifiedby.
	''' </summary>
	Private Sub AlteraNomeRubricasFF111(anoEconomico As Integer, rubrica As String, descricao As String)
		Dim mySql As String
		mySql = "update e_orcamentoReceitaValores set e_orcamentoReceitaValores.modifiedon=getdate(), e_orcamentoReceitaValores.modifiedby='{0}', e_orcamentoReceitaValores.descricao='{1}' " & _
				"from e_orcamentoReceitaValores inner join e_orcamentoReceita o on o.pk_orcamentoReceita=e_orcamentoReceitaValores.fk_orcamentoReceita inner join d_fonteFinanciamento on pk_fonteFinanciamento=o.Fk_fonteFinanciamento where o.anoEconomico={2} and numFonteFinanciamento in (311017,311095,311096) and e_orcamentoReceitaValores.rubrica='{3}'"
		' FormatWith fills {0}..{3} in order: log tag, description, year, rubric.
		mySql = mySql.FormatWith(_LogVersao, descricao, anoEconomico, rubrica)
		SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)
	End Sub


#Region "Funcoes Privadas"

	''' <summary>
	''' For each funding source, reads the state revenue rubrics stored under the negated year. A
	''' row's primary key is kept when the reference list has an entry for that source with the same
	''' rubric; every other row of that source has its zero-valued budget lines deactivated.
	''' Example: if the list for 311017 holds only "09.04.03.00.00" but the table also has
	''' "10.03.01.00.00", budget lines for the second rubric with valorOrcamentado 0 are
	''' deactivated.
	''' </summary>
	Private Sub DesativaRubricasOrcamentoReceita(ByVal anoEconomico As Integer,
												 ByVal utilizadorLog As String,
												 ByVal DtoRecEstado As List(Of DTORubricasReceita2019),
												 ByVal lstFFverificar As List(Of String)
												)

		' Removes duplicates so that a source repeated in the caller's list is not processed
		' twice.
		lstFFverificar = lstFFverificar.Distinct.ToList

		Dim sQueryBD As String

		For Each ff As String In lstFFverificar
			Dim _FF As String = ff
			Dim lstPk As New List(Of Integer)

			sQueryBD = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.Rubrica, D_FonteFinanciamento.NumFonteFinanciamento "
			sQueryBD &= "FROM D_ReceitasEstado INNER JOIN "
			sQueryBD &= "D_FonteFinanciamento ON ABS(D_ReceitasEstado.FK_FonteFinanciamento) = D_FonteFinanciamento.PK_FonteFinanciamento "
			' The year is matched as its negative and the source key through ABS, so rows stored
			' with negative keys are also found.
			sQueryBD &= "WHERE (D_ReceitasEstado.AnoEconomico = -" & anoEconomico & ") AND (D_FonteFinanciamento.NumFonteFinanciamento = '" & Replace(_FF, "'", "''") & "') "

			Dim dadosReceitaEstado = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sQueryBD, SQL.EmptyParam)

			For Each rubrica As DTORubricasReceita2019 In DtoRecEstado.Where(Function(x) x._FF = _FF)
				' Only the first matching row's key is kept. A list entry with no table row adds
				' nothing.
				Dim r As DataRow() = dadosReceitaEstado.Select("NumFonteFinanciamento = '" & _FF & "' AND Rubrica = '" & rubrica._RubricaParaMenus & "'")
				If r IsNot Nothing AndAlso r.Count > 0 Then
					' A missing or null key falls back to 0.
					Dim pk As Integer = r(0).Try("PK_ReceitaEstado", 0)
					lstPk.Add(pk)
				End If
			Next

			' Visits every table row of this source, including those already matched, and skips
			' the kept keys.
			For Each fRow As DataRow In dadosReceitaEstado.Select("NumFonteFinanciamento = '" & _FF & "'")

				Dim pk As Integer = fRow.Try("PK_ReceitaEstado", 0)
				Dim rubrica As String = fRow.Try("Rubrica", "")

				If Not lstPk.Contains(pk) Then
					DesativaRubricaOrcamentoReceitaSemValor(anoEconomico, rubrica, _FF, utilizadorLog)
				End If
			Next
		Next
	End Sub


	''' <summary>
	''' Deactivates the budget value rows of one rubric and source in the year by setting
	''' fk_orcamentoReceita to its negative. Only rows with valorOrcamentado = 0 are touched, so
	''' lines that hold a budgeted amount stay as they are. On a rerun, rows already negated no
	''' longer satisfy the join on pk_orcamentoReceita and are left alone.
	''' </summary>
	Private Sub DesativaRubricaOrcamentoReceitaSemValor(ByVal anoEconomico As Integer,
														ByVal rubrica As String,
														ByVal ff As String,
														 ByVal utilizadorLog As String)

		Dim mySql As String
		mySql = "update e_orcamentoReceitaValores set e_orcamentoReceitaValores.modifiedon=getdate(), e_orcamentoReceitaValores.modifiedby='{0}', " & _
				"e_orcamentoReceitaValores.fk_orcamentoReceita=-ABS(e_orcamentoReceitaValores.fk_orcamentoReceita) " & _
				"from e_orcamentoReceitaValores inner join e_orcamentoReceita o on o.pk_orcamentoReceita=e_orcamentoReceitaValores.fk_orcamentoReceita " & _
				"inner join d_fonteFinanciamento on pk_fonteFinanciamento=o.Fk_fonteFinanciamento " & _
				"where o.anoEconomico={1} and numFonteFinanciamento ='{2}' and e_orcamentoReceitaValores.rubrica='{3}' and e_orcamentoReceitaValores.valorOrcamentado=0"
		mySql = mySql.FormatWith(utilizadorLog, anoEconomico, Replace(ff, "'", "''"), Replace(rubrica, "'", "''"))
		SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

	End Sub


	''' <summary>
	''' Calls TrocaRubricaOrcamentoReceita in three groups of funding sources. Each call passes one
	''' rubric with its long code, then a second rubric with its code. The codes end with the first
	''' three digits of the source number. Example: 311017 gives "311", so "0603017700000" becomes
	''' "0603017700000311".
	''' </summary>
	Private Sub TrocaRubricasCorrigeLancamentosOrcReceita()

		Dim lstFF As List(Of Integer) = { _
					311017,
					311095,
					311096
				}.ToList

		For Each ff As Integer In lstFF

			Dim ffStr As String = Microsoft.VisualBasic.Left(ff.ToString, 3)

			' For the first three sources, five 06.03.01 subrubrics pair with 06.03.01.OD.00, and
			' 10.03.01.00.09 pairs with 09.04.03.00.00.
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.00.09", "0603017700000" & ffStr, "06.03.01.OD.00", "0603017700000" & ffStr, _LogVersao) 'Rubrica Odemento
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M1.00", "0603019710000" & ffStr, "06.03.01.OD.00", "0603017700000" & ffStr, _LogVersao) 'Rubrica Odemento
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M2.00", "0603019720000" & ffStr, "06.03.01.OD.00", "0603017700000" & ffStr, _LogVersao) 'Rubrica Odemento
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.M3.00", "0603019730000" & ffStr, "06.03.01.OD.00", "0603017700000" & ffStr, _LogVersao) 'Rubrica Odemento
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.03.01.MS.00", "0603019740000" & ffStr, "06.03.01.OD.00", "0603017700000" & ffStr, _LogVersao) 'Rubrica Odemento

			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "10.03.01.00.09", "1003010000000" & ffStr, "09.04.03.00.00", "0904030000000" & ffStr, _LogVersao) 'Rubrica Odemento

		Next

		' The same list is cleared and refilled for each group.
		lstFF.Clear()

		' These 24 sources each pair 16.01.05.00.00 with 16.01.05.CT.00.
		lstFF.AddRange(
			{
				313017,
				313019,
				319019,
				319017,
				522019,
				522017,
				522095,
				522096,
				413017,
				513019,
				513095,
				513096,
				541019,
				541017,
				541095,
				541096,
				443017,
				443019,
				482017,
				488017,
				488019,
				488096,
				313095,
				313096
				}
		)

		For Each ff As Integer In lstFF
			Dim ffStr As String = Microsoft.VisualBasic.Left(ff.ToString, 3)
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "16.01.05.00.00", "1601050000000" & ffStr, "16.01.05.CT.00", "1601055500000" & ffStr, _LogVersao)
		Next

		' The two single calls below give full 19-character codes, identical in both positions, so
		' only the rubric itself differs.
		ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, 319019, "06.03.01.00.00", "0603010000000000319", "06.03.01.OD.00", "0603010000000000319", _LogVersao)


		'Guias de despesas
		ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, 513017, "06.03.01.00.00", "0603010000000000513", "06.03.01.OD.00", "0603010000000000513", _LogVersao)

		lstFF.Clear()
		lstFF.AddRange(
			{
				541017,
				541019,
				541095,
				541096
				}
		)

		' Only the four 541 sources pair 06.05.01.99.77 with 06.05.01.OD.00.
		For Each ff As Integer In lstFF
			Dim ffStr As String = Microsoft.VisualBasic.Left(ff.ToString, 3)
			ActualizacoesFuncoes.TrocaRubricaOrcamentoReceita(2023, ff, "06.05.01.99.77", "0605019900000" & ffStr, "06.05.01.OD.00", "0605017700000" & ffStr, _LogVersao)
		Next

	End Sub

#End Region

	''' <summary>
	''' Matches the suffix of _LogVersao.
	''' </summary>
	Public Overrides Function Version() As String
		Return "2012.535"
	End Function

	Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2023, 1, 24, 10, 15, 0)
		End Get
	End Property

	''' <summary>
	''' Hands off to the inherited MotherRun; this update's own steps are in ChildRun.
	''' </summary>
	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
