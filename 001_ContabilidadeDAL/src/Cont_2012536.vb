''' <summary>
''' Schema update step that adds the G_GuiaCompRec bit field; callers using IUpdateBD enter through
''' Run, which passes the school key to the inherited MotherRun.
''' </summary>
Friend Class Cont_2012536
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.536"

	Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
		' Adds G_GuiaCompRec as BIT NULL under GuiaDePessoal, with "0" passed as its default.
		CriaCampo("GuiaDePessoal", "G_GuiaCompRec", "BIT NULL", "0")
	End Sub

#Region "Funcoes Privadas"

#End Region

	Public Overrides Function Version() As String
		' Matches the version text held in _LogVersao.
		Return "2012.536"
	End Function

	''' <summary>
	''' Builds the same constant timestamp on every read.
	''' </summary>
	Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2023, 1, 25, 10, 0, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub

End Class
