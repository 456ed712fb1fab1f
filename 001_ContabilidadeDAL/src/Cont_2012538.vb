' Resets the budgeted value of rubric 06.05.01.OD.00 for four 541 funding sources in 2023. It
' first sums the values of every row touched by five earlier updates. Rows with negated keys count
' toward that sum because the join uses ABS. Where exactly one matching row with direct keys
' remains for a rubric and source, that row's value is set to the sum. The sums read in the first
' query are reused by the update loop.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012538
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.538"

	''' <summary>
	''' SOSCE-766 nos CAIs, atualizar os resumos das rubricas que estão sem valor orçado, mas são duplicadas
	''' </summary>
	''' <param name="pkEscola"></param>
	Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

		' ABS on the year and both joins takes in rows whose keys were made negative. HAVING keeps
		' only nonzero totals.
		Dim mySql As String = "SELECT sum(ro.valor) as total, re.rubrica,f.NumFonteFinanciamento " & _
			"FROM d_rubricasOrcamentais ro " & _
			"INNER JOIN d_ReceitasEstado re ON re.pk_receitaEstado=ABS(ro.fk_receitaEstado) " & _
			"INNER JOIN d_fonteFinanciamento f ON f.pk_fonteFinanciamento=ABS(re.fk_fonteFinanciamento) " & _
			"WHERE ABS(ro.anoeconomico)=2023 AND re.rubrica='06.05.01.OD.00' " & _
			"AND NumFonteFinanciamento IN (541017,541019,541095,541096) " & _
			"AND ro.modifiedby in('Atualizacao 2012.532', 'Atualizacao 2012.534', 'Atualizacao 2012.535', 'Atualizacao 2012.536','Atualizacao 2012.537') " & _
			"GROUP BY re.rubrica,f.NumFonteFinanciamento " & _
			"HAVING SUM(ro.valor)<>0 ORDER BY f.NumFonteFinanciamento, re.rubrica "
		Dim dtTotais As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

		' No nonzero totals means there is nothing to carry over.
		If dtTotais.Rows.Count = 0 Then Exit Sub

		' Without ABS, this query sees only rows whose year and keys are stored as positive.
		mySql = "SELECT ro.pk_rubricaOrcamental, ro.valor, re.rubrica,f.NumFonteFinanciamento " & _
			  "FROM d_rubricasOrcamentais ro " & _
			  "INNER JOIN d_ReceitasEstado re ON re.pk_receitaEstado=ro.fk_receitaEstado " & _
			  "INNER JOIn d_fonteFinanciamento f ON f.pk_fonteFinanciamento=re.fk_fonteFinanciamento " & _
			  "WHERE ro.anoeconomico=2023 AND re.rubrica='06.05.01.OD.00' AND NumFonteFinanciamento IN (541017,541019,541095,541096) " & _
			  "AND ro.modifiedby IN('Atualizacao 2012.532', 'Atualizacao 2012.534', 'Atualizacao 2012.535', 'Atualizacao 2012.536','Atualizacao 2012.537')"
		Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

		' Counts rows per key "rubrica#source", for example "06.05.01.OD.00#541017"; rows with an
		' empty rubric or a zero source are skipped.
		Dim dicRubricas As New Generic.Dictionary(Of String, Integer)

		For Each row As DataRow In dt.Rows

			Dim rubrica As String = row.Try("rubrica", "")
			Dim _ff As Integer = row.Try("NumFonteFinanciamento", 0)
			If rubrica = "" OrElse _ff = 0 Then Continue For
			Dim chave As String = rubrica & "#" & _ff
			If Not dicRubricas.ContainsKey(chave) Then
				dicRubricas.Add(chave, 0)
			End If
			dicRubricas(chave) += 1

		Next

		'Só irá atualizar para 0 se só existir uma rubrica no orçamento
		For Each row As DataRow In dt.Rows

			Dim rubrica As String = row.Try("rubrica", "")
			Dim _ff As Integer = row.Try("NumFonteFinanciamento", 0)
			If rubrica = "" OrElse _ff = 0 Then Continue For

			Dim chave As String = rubrica & "#" & _ff
			If Not dicRubricas.ContainsKey(chave) Then
				Continue For
			Else
				If dicRubricas(chave) > 1 Then
					Continue For
				End If
			End If

			' Example: a negated row worth 150 and a live row worth 0 give a total of 150 and a
			' count of 1, so the live row is updated to 150.
			Dim pkRubricaOrcamental As Integer = row.Try("pk_rubricaOrcamental", 0)
			Dim valor As Double = UtilService.Arredonda(row.Try("valor", 0.0), 2)

			Dim resumos As DataRow() = dtTotais.Select("NumFonteFinanciamento = " & _ff & " AND Rubrica = '" & rubrica & "'")
			If resumos IsNot Nothing AndAlso resumos.Count > 0 Then
				Dim totalResumo As Double = Convert.ToDouble(UtilService.Arredonda(resumos(0).Try("total", 0D), 2))
				' Both values are rounded to 2 decimals first, so equal amounts cause no write.
				If valor = totalResumo Then Continue For

				' A decimal comma from the current culture is turned into a point so that SQL
				' reads the number.
				Dim totalStr As String = totalResumo.ToString().Replace(",", ".")

				mySql = "UPDATE d_rubricasOrcamentais SET Valor={0}, ModifiedOn=GETDATE(), ModifiedBy='{1}' WHERE Pk_RubricaOrcamental={2}"
				mySql = mySql.FormatWith(totalStr, _LogVersao, pkRubricaOrcamental)
				SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

			End If
		Next

	End Sub

#Region "Funcoes Privadas"

#End Region

	Public Overrides Function Version() As String
		Return "2012.538"
	End Function

	Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2023, 1, 30, 10, 50, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
