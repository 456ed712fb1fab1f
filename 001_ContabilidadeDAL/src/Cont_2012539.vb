' Fixes POC account strings in the 2023 launch table by replacing the segment that has a zero
' after "D" with the one that has the letter O, for the A and B variants. It does nothing if the
' table is missing. Each matching row is rewritten one at a time by primary key and stamped with
' the log tag.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012539
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.539"

	Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

		''========================================================================
		''SOSCE-1190 - POC das Escolas-sede - Corrigir a conta POC errada: _01.03.10D0A0_ para _01.03.10DOA0_ e após ter corrigido a conta POC errada _01.03.10DOA0_ para _01.03.10D0A0_ no AE de 2023

		If Not VerificaExisteTabela("M_LancamentoPOC_2023") Then
			Exit Sub
		End If

		Dim RubricaAntiga As String = "_01.03.10D0A0_"
		Dim RubricaNova As String = "_01.03.10DOA0_"

		CorrigeLancamentos(RubricaAntiga, RubricaNova)

		RubricaAntiga = "_01.03.10D0B0_"
		RubricaNova = "_01.03.10DOB0_"

		CorrigeLancamentos(RubricaAntiga, RubricaNova)

	End Sub

	''' <summary>
	''' Selects rows whose contapoc contains RubricaAntiga and replaces every occurrence with
	''' RubricaNova. In LIKE, "_" is a one-character wildcard, so a row may match without holding
	''' the literal text; Replace then leaves its account unchanged, but ModifiedBy is still
	''' updated.
	''' </summary>
	Private Sub CorrigeLancamentos(ByVal RubricaAntiga As String, ByVal RubricaNova As String)
		Dim mySql As String = "select PK_LancamentoPOC, contapoc from M_LancamentoPOC_2023 where contapoc like '%" & RubricaAntiga & "%' AND AnoEconomico = 2023"
		Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

		For Each row As DataRow In dt.Rows

			Dim pk As Integer = row.Try("PK_LancamentoPOC", 0)
			Dim rubrica As String = row.Try("contapoc", "")

			Dim contaNova As String = Replace(rubrica, RubricaAntiga, RubricaNova)

			' Single quotes in the new account are doubled so the literal stays intact.
			mySql = "UPDATE M_LancamentoPOC_2023 SET contapoc = '" & Replace(contaNova, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & pk & ")"
			SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, mySql, SQL.EmptyParam)

		Next
	End Sub

	Public Overrides Function Version() As String
		Return "2012.539"
	End Function

	Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2023, 1, 30, 18, 10, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
