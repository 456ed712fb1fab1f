''' <summary>
''' Update step that adds FK_ReceitaNaoCobrada and FK_FolhaCofreSASE to M_LancamentoPOC via
''' CriaCampo, as INT with 0 as the last argument. Run delegates to the inherited MotherRun.
''' </summary>
Class Cont_2012101 : Inherits AtualizacaoHelper : Implements IUpdateBD

	Public Overrides Sub ChildRun(pkEscola As Integer)

		CriaCampo("FK_ReceitaNaoCobrada", "M_LancamentoPOC", "INT", 0)
		CriaCampo("FK_FolhaCofreSASE", "M_LancamentoPOC", "INT", 0)

	End Sub

	Public Overrides Function Version() As String
		Return "2012.101"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2015, 10, 22, 16, 0, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
