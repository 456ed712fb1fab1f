''' <summary>
''' Update step that passes four column definitions to the inherited CriaCampo: SASE links on
''' M_RelacaoNecessidades and M_Encargo, and both links again on M_LancamentoPOC. Run delegates to
''' MotherRun.
''' </summary>
Class Cont_2012100 : Inherits AtualizacaoHelper : Implements IUpdateBD

	Public Overrides Sub ChildRun(pkEscola As Integer)

		CriaCampo("FK_RelacaoNecessidadeSASE", "M_RelacaoNecessidades", "INT NULL", Nothing)
		CriaCampo("FK_RelacaoNecessidadeSASE", "M_LancamentoPOC", "INT", Nothing)
		CriaCampo("FK_EncargoSASE", "M_Encargo", "INT", Nothing)
		CriaCampo("FK_EncargoSASE", "M_LancamentoPOC", "INT", Nothing)

	End Sub

	Public Overrides Function Version() As String
		Return "2012.100"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2015, 10, 19, 16, 55, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
