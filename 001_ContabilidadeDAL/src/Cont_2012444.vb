' Widens ContaPOC to VARCHAR(100) NULL in the dummy, 2019 and 2020 POC entry tables, each only if
' that table exists. It then calls MigracaoSNC_V2.UpdatePlano_BLC_DR1_DR2 for year 2019.
Imports ContabilidadeDAL.DAL


Class Cont_2012444
	Inherits AtualizacaoHelper
	Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.444"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The wider column leaves room for the '_017' and '_019' suffixes that the 2012.445 update
        ' appends to ContaPOC in M_LancamentoPOC_2020.
        If VerificaExisteTabela("M_LancamentoPOCDummy") Then AlterarTamanhoCampoNaTabela("M_LancamentoPOCDummy", "ContaPOC", "VARCHAR(100) NULL")
        If VerificaExisteTabela("M_LancamentoPOC_2019") Then AlterarTamanhoCampoNaTabela("M_LancamentoPOC_2019", "ContaPOC", "VARCHAR(100) NULL")
        If VerificaExisteTabela("M_LancamentoPOC_2020") Then AlterarTamanhoCampoNaTabela("M_LancamentoPOC_2020", "ContaPOC", "VARCHAR(100) NULL")

        Dim _sncService As New MigracaoSNC_V2
        _sncService.UpdatePlano_BLC_DR1_DR2(2019, _LogVersao)

    End Sub


    Public Overrides Function Version() As String
		Return "2012.444"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 2, 26, 16, 40, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
    End Sub


End Class
