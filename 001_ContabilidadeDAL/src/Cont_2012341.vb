' Update step 2012.341. It calls UpdateContasPOC_Ativo_NAtivo for twelve existing POC account
' codes, each with flag 0 and economic year 2018. It then registers three new SNC account rows
' through CriaNovoRegistoTabela_ContasSNC_Atualizacoes, and every call carries the _LogVersao
' text. Run, the IUpdateBD entry point, passes the school key to the inherited MotherRun, and
' Version and CreatedOn identify the step.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core
Friend Class Cont_2012341
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Audit text given to every helper call in ChildRun, and written by the later steps into
    ''' ModifiedBy columns.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.341"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The twelve calls are independent of each other and differ only in the account code. Each
        ' passes 0 and year 2018.
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6232", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("632111131", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("632111132", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("632111231", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("632111232", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6321231", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6321232", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6321331", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("6321332", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("63219111", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("63219112", 0, _LogVersao, 2018)
        ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("63219113", 0, _LogVersao, 2018)

        ' The three new accounts differ only in code and description suffix. All other arguments
        ' (1, 2018, the two classification codes, 6321911, the zeros and the empty strings) are
        ' identical.
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63229111", "Acumulação - Docentes - FF111", 1, 2018, "01.02.14A0A1", "01.02.14A009", "", "", "6321911", 0, "", "", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63229112", "Acumulação - Docentes - FF123", 1, 2018, "01.02.14A0A1", "01.02.14A009", "", "", "6321911", 0, "", "", "", 0, _LogVersao)
        UtilsSNCService.CriaNovoRegistoTabela_ContasSNC_Atualizacoes("63229113", "Acumulação - Docentes - FF243", 1, 2018, "01.02.14A0A1", "01.02.14A009", "", "", "6321911", 0, "", "", "", 0, _LogVersao)

    End Sub

    ''' <summary>
    ''' Returns the same number that is embedded in _LogVersao, so the two must be changed together
    ''' when this class is copied for a new step.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.341"
    End Function

    ''' <summary>
    ''' A fixed timestamp, built fresh on each read and exposed through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Dim d As New Date(2018, 5, 17, 17, 10, 0)
            Return d
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
