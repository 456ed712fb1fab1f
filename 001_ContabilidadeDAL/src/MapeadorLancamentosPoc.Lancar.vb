' The debit and credit line builders of MapeadorLancamentosPoc, which the mappers and the SNC services call and no file held.
Imports ContabilidadeDAL.DALDTOs

Partial Public Class MapeadorLancamentosPoc

    ''' <summary>
    ''' One debit line of an entry. NumeroLancamento is the temporary (negative) number that groups
    ''' lines into one entry until SeqLancPoc_SequenciarPacoteLancamentos numbers them.
    ''' </summary>
    Public Shared Function LancarDebito(idEncargo As Integer, idFolhaCofre As Integer, idRequisicao As Integer, idGuia As Integer, origem As OrigemLancamento, conta As String, valor As Double, dataLancamento As Date, descricao As String, Optional NumeroLancamento As Integer = -1) As DTOLancamentoContaPOC
        Return Lancar(idEncargo, idFolhaCofre, idRequisicao, idGuia, origem, conta, valor, 0, dataLancamento, descricao, NumeroLancamento)
    End Function

    ''' <summary>
    ''' One credit line of an entry; see LancarDebito.
    ''' </summary>
    Public Shared Function LancarCredito(idEncargo As Integer, idFolhaCofre As Integer, idRequisicao As Integer, idGuia As Integer, origem As OrigemLancamento, conta As String, valor As Double, dataLancamento As Date, descricao As String, Optional NumeroLancamento As Integer = -1) As DTOLancamentoContaPOC
        Return Lancar(idEncargo, idFolhaCofre, idRequisicao, idGuia, origem, conta, 0, valor, dataLancamento, descricao, NumeroLancamento)
    End Function

    Private Shared Function Lancar(idEncargo As Integer, idFolhaCofre As Integer, idRequisicao As Integer, idGuia As Integer, origem As OrigemLancamento, conta As String, valorDebito As Double, valorCredito As Double, dataLancamento As Date, descricao As String, NumeroLancamento As Integer) As DTOLancamentoContaPOC
        Return New DTOLancamentoContaPOC(0, idEncargo, dataLancamento, origem.NomeReduzido, NumeroLancamento, descricao, conta,
                                         valorDebito, valorCredito, "", False, idFolhaCofre, idRequisicao, 0, 0, idGuia, 0, 0, "",
                                         0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, Date.Now, 0, "")
    End Function

End Class
