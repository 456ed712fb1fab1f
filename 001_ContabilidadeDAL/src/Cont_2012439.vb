' Ensures that funding sources 119 and 121 exist for economic years 2019 and 2020, each with its
' own set of state revenue rubrics. For every year and source number, a lookup in
' D_FonteFinanciamento decides the path. When the source is already there, nothing is added and
' its rubrics are left untouched. When it is missing, the source is created first and then each
' rubric is created under it through ActualizacoesFuncoes. Because the check is per source, a
' rerun after a partial failure skips a source that was already created, even if some of its
' rubrics were not.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.SQL


Class Cont_2012439
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.439"

	Public Overrides Sub ChildRun(pkEscola As Integer)

		Dim sql As String = ""


		' Both years go through the same checks, and _Ano is written into the SQL and passed to
		' every creation call.
		For _Ano As Integer = 2019 To 2020

			sql = "SELECT PK_FonteFinanciamento "
			sql &= "FROM D_FonteFinanciamento "
			sql &= "WHERE (NumFonteFinanciamento = 119) AND (AnoEconomico = " & _Ano & ") "
			sql &= "GROUP BY PK_FonteFinanciamento "

			Dim _dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
			If _dt.Rows.Count = 0 Then
				' The source is created before its rubrics, which are given the same number '119'
				' and the same year.
				ActualizacoesFuncoes.CriaNovaFonteFinanciamento("119", _Ano, _LogVersao, 0)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Rep. N/ Abatidas", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", _Ano, _LogVersao)
			End If

			sql = "SELECT PK_FonteFinanciamento "
			sql &= "FROM D_FonteFinanciamento "
			sql &= "WHERE (NumFonteFinanciamento = 121) AND (AnoEconomico = " & _Ano & ") "
			sql &= "GROUP BY PK_FonteFinanciamento "

			_dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
			If _dt.Rows.Count = 0 Then
				ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121", _Ano, _LogVersao, 0)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Saldo P. Serviço", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "15.01.01.CT.00", "Rep. não abatidas nos pagamentos - Capital", "Rep. N/ Abatidas", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", _Ano, _LogVersao)
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", _Ano, _LogVersao)
				' The suffix follows the year: 2020 gets '16.01.05.01.13' and 2019 keeps
				' '16.01.05.01.10', which matches the '.10' to '.13' rename that the 2012.438
				' update applies to 2020 rubrics.
				ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, If(_Ano > 2019, "16.01.05.01.13", "16.01.05.01.10"), "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", _Ano, _LogVersao)
			End If

		Next

	End Sub

	Public Overrides Function Version() As String
		Return "2012.439"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 1, 10, 17, 0, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
