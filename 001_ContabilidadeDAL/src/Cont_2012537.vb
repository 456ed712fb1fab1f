' Runs three shared routines on the 2023 data, in order: unify duplicated budget revenue rubrics,
' find and swap duplicates in revenue guides, then deactivate duplicated state revenue rubrics.
' Each routine receives the log tag, which marks the rows it changes.
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012537
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.537"

	Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

		ActualizacoesFuncoes.UnificaRubricaOrcamentoReceitaDuplicadas(2023, _LogVersao)

		ActualizacoesFuncoes.ProcuraTrocaRubricaDuplicadasGuiasReceita(2023, _LogVersao)

		ActualizacoesFuncoes.DesativaRubricasReceitasEstadoDuplicadas(2023, _LogVersao)

	End Sub

#Region "Funcoes Privadas"

#End Region

	Public Overrides Function Version() As String
		Return "2012.537"
	End Function

	Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2023, 1, 26, 18, 30, 0)
		End Get
	End Property

	''' <summary>
	''' Hands off to the inherited MotherRun.
	''' </summary>
	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
