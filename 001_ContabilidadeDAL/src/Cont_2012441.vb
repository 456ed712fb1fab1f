' Takes the 2020 year link of economic classification 02.02.15 at its top level, with no Alinea
' and no SubAlinea, out of use by setting EmUso to 0 and Bloco to empty. A NULL Alinea or
' SubAlinea counts as empty, and a NULL EmUso counts as 0. Only links currently in use are
' therefore selected, and a second run finds nothing left to change.
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Class Cont_2012441
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.441"

	Public Overrides Sub ChildRun(pkEscola As Integer)

		Dim sql As String = ""

		sql = "SELECT D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
		sql &= "FROM D_ClassificacaoEconomica INNER JOIN "
		sql &= "D_ClassificacaoEcAnoEc ON D_ClassificacaoEconomica.PK_ClassificacaoEconomica = D_ClassificacaoEcAnoEc.FK_Classificacao_Economica "
		sql &= "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = 2020) AND (D_ClassificacaoEconomica.Classif1 = '02') AND (D_ClassificacaoEconomica.Classif2 = '02') AND "
		sql &= "(D_ClassificacaoEconomica.Classif3 = '15') AND (ISNULL(D_ClassificacaoEconomica.Alinea, '') = '') AND (ISNULL(D_ClassificacaoEconomica.SubAlinea, '') = '') AND "
		sql &= "(ISNULL(D_ClassificacaoEcAnoEc.EmUso, 0) <> 0) "
		sql &= "GROUP BY D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "

		Dim _dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
		' Each selected link is updated by its own key, with one statement per row.
		For Each dr As DataRow In _dt.Rows

			Dim _PK_ClassificacaoEcAnoEc As Integer = dr.Try("PK_ClassificacaoEcAnoEc", 0)

			sql = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = 0, Bloco = '', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' "
			sql &= "WHERE (PK_ClassificacaoEcAnoEc = " & _PK_ClassificacaoEcAnoEc & ") "

			X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)

		Next


	End Sub

	Public Overrides Function Version() As String
		Return "2012.441"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 1, 31, 17, 1, 0)
		End Get
	End Property

	''' <summary>
	''' This is the IUpdateBD entry point, which hands the school key to the inherited MotherRun.
	''' </summary>
	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
