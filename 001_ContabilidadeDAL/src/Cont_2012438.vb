' Renames every economic-year 2020 revenue rubric ending in '.10' so it ends in '.13' instead. The
' change covers the state revenue table, the budget revenue values and the uncollected revenue
' table. A first query decides whether anything runs at all, so a second run finds no match and
' does nothing. Each update stamps ModifiedBy with _LogVersao.
Imports MilaLia.Core.SQL

Class Cont_2012438
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.438"

	Public Overrides Sub ChildRun(pkEscola As Integer)

		Dim sql As String = ""

		sql = "SELECT PK_ReceitaEstado"
		sql &= " FROM D_ReceitasEstado"
		sql &= " WHERE (RIGHT(Rubrica, 3) = '.10') AND (AnoEconomico = 2020) "

		Dim _DtRubricas As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
		' Only D_ReceitasEstado is checked, so when it has no match the other two tables are left
		' unchanged even if they still hold '.10' codes.
		If _DtRubricas.Rows.Count = 0 Then Exit Sub

		' Drops the last three characters and appends '.13': '06.03.01.OD.10' becomes
		' '06.03.01.OD' and then '06.03.01.OD.13'.
		sql = "UPDATE D_ReceitasEstado SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'"
		sql &= " WHERE (AnoEconomico = 2020) AND (RIGHT(Rubrica, 3) = '.10') "

		Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)

		' The year is stored on the parent E_OrcamentoReceita row, so the join supplies the
		' AnoEconomico filter for the value rows.
		sql = "UPDATE E_OrcamentoReceitaValores SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' "
		sql &= "FROM E_OrcamentoReceita INNER JOIN "
		sql &= "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
		sql &= "WHERE (E_OrcamentoReceita.AnoEconomico = 2020) AND (RIGHT(Rubrica, 3) = '.10') "


		Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)

		sql = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = LEFT(ClassificacaoReceita, LEN(ClassificacaoReceita) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "'"
		sql &= " WHERE (AnoEconomico = 2020) AND (RIGHT(ClassificacaoReceita, 3) = '.10') "

		Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)


	End Sub

	''' <summary>
	''' The version string matches the one in _LogVersao, which is written to ModifiedBy.
	''' </summary>
	Public Overrides Function Version() As String
		Return "2012.438"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 1, 6, 15, 55, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
