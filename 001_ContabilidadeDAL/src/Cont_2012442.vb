' Runs the AnonimizadorBDs update script against the Contabilidade connection; the school key is
' not passed on.
Imports ContabilidadeDAL.DAL


Class Cont_2012442
	Inherits AtualizacaoHelper
	Implements IUpdateBD

	Private _LogVersao As String = "Atualizacao 2012.442"

	Public Overrides Sub ChildRun(pkEscola As Integer)
		AnonimizadorBDs.UpdateScript(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade)
	End Sub


    Public Overrides Function Version() As String
		Return "2012.442"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 2, 5, 11, 45, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
	End Sub
End Class
