' Stands in for the ContasService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.[Shared]

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' The callers' name for GetContasEscola: the school's accounts of the year, keyed by code.
    ''' The flag has no counterpart there and is not used.
    ''' </summary>
    Public Function GetContas(IdEscola As Integer, Flag As Boolean, AnoEconomico As Integer) As Dictionary(Of String, DTOContas)
        Return GetContasEscola(IdEscola, AnoEconomico)
    End Function

    ''' <summary>
    ''' CheckContaAtiva against the active accounts of school 1 in the year.
    ''' </summary>
    Public Function ContaPOCAtiva(ContaPOC As String, Ano As Integer) As Boolean
        Dim DcContasAtivas As Dictionary(Of String, String) = GetContasEscola(1, Ano).Where(Function(x) x.Value._ContaAtiva).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Return CheckContaAtiva(ContaPOC, DcContasAtivas, Ano)
    End Function

#Region "Anular"
    Public Sub AnularPacoteLancamentos(ByVal DataAnulacao As Date, ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra))
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos(DataAnulacao, anoEconomico, idEscola, numeroLancamento, utilizador, LLancExtraOrc)
    End Sub

    Public Sub AnularPacoteLancamentos_V2(ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing)
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos_V2(anoEconomico, idEscola, numeroLancamento, utilizador, DataAnulacao, LLancExtraOrc, PBar)
    End Sub

    Public Sub AnularPacoteLancamentos_Pk(ByVal anoEconomico As Integer, idEscola As Integer, ByVal lstPkLancamento As List(Of Integer), ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing)
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos_PkLanc(anoEconomico, idEscola, lstPkLancamento, utilizador, DataAnulacao, LLancExtraOrc, PBar)
    End Sub
#End Region

    Public Sub RegistarLancamentosPOC_Generica(anoEconomico As Integer, idEscola As Integer, movimentos As List(Of DTOLancamentoContaPOC), LdtoExtra As List(Of DTOLancamentoContaPOCExtra), utilizador As String)
        SaveInGetFromTableLancPocService.SaveLancPoc_RegistarLancamentosPOC_Generica(anoEconomico, idEscola, movimentos, LdtoExtra, utilizador)
    End Sub

End Class
End Namespace
