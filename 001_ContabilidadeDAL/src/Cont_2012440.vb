' Makes sure the economic classification with Classif1 '04', Classif2 '08' and Classif3 '02C' is
' linked to economic years 2019 and 2020 in D_ClassificacaoEcAnoEc. The classification key is
' looked up once. A year with no classification links at all is skipped. Any other year gets the
' missing link inserted as in use in block 'G', after which OrcamentoService refreshes the
' budget's economic classifications for that year.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data


Class Cont_2012440
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.440"

	Public Overrides Sub ChildRun(pkEscola As Integer)

		Dim _PK_ClassificacaoEconomica As Integer = 0
		Dim sql As String = ""
		Dim dt As New DataTable

		sql = "SELECT PK_ClassificacaoEconomica "
		sql &= "FROM D_ClassificacaoEconomica "
		sql &= "WHERE (Classif1 = '04') AND (Classif2 = '08') AND (Classif3 = '02C') "
		sql &= "GROUP BY PK_ClassificacaoEconomica"

		dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
		' The key is taken only when exactly one row matches; zero or several matches leave it at
		' 0, and the update stops on the next line.
		If dt.Rows.Count = 1 Then _PK_ClassificacaoEconomica = dt.Rows(0).Try("PK_ClassificacaoEconomica", 0)

		If _PK_ClassificacaoEconomica = 0 Then Exit Sub

		Dim _ClassifRegistada As Boolean = False

		For _Ano As Integer = 2019 To 2020

			sql = "SELECT PK_ClassificacaoEcAnoEc "
			sql &= "FROM D_ClassificacaoEcAnoEc "
			sql &= "WHERE (AnoEconomico = " & _Ano & ") "
			sql &= "GROUP BY PK_ClassificacaoEcAnoEc "

			dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
			' A year with no links means that year's classifications were never set up, so no link
			' is forced into it.
			If dt.Rows.Count = 0 Then
				'Não há classif. economica no ano economico nao faz nada
			Else
				sql = "SELECT  FK_Classificacao_Economica "
				sql &= "FROM D_ClassificacaoEcAnoEc "
				sql &= "WHERE (AnoEconomico = " & _Ano & ") AND ( FK_Classificacao_Economica = " & _PK_ClassificacaoEconomica & ") "
				sql &= "GROUP BY  FK_Classificacao_Economica "

				dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)

				If dt.Rows.Count = 0 Then
					'Não Existe neste ano e tem que ser criada,se não existir mesmo que em uso tambem nao deixam no ano
					sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
					sql &= "VALUES (" & _PK_ClassificacaoEconomica & ", " & _Ano & ", 'G', 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') ;"

					X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
					' The flag is declared outside the loop and never reset, so after an insert
					' for 2019 the budget refresh also runs for 2020, even when 2020 already had
					' the link.
					_ClassifRegistada = True
				End If

				If _ClassifRegistada Then
					Dim _or As New OrcamentoService
					_or.UpdateClasssificacoesEconDoOrcamento(1, _Ano, _LogVersao, False)
				End If
			End If


		Next

	End Sub

	Public Overrides Function Version() As String
		Return "2012.440"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 1, 15, 17, 50, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
