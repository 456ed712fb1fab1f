' Stands in for RelNecessidadesLOGService, the needs-report (relação de necessidades) log service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Class RelNecessidadesLOGService

        ''' <summary>
        ''' Grava no log (M_RelacaoNecessidadesContasLOG) os lançamentos POC da relação de necessidades, ligados ao registo de log IdLog.
        ''' Todos os chamadores passam "" no quarto argumento; não é usado.
        ''' </summary>
        Public Sub SaveRelacaoNecessidadesContasLOG(IdLog As Integer, AnoEconomico As Integer, Lancamentos As List(Of DTOLancamentoContaPOC), Texto As String, UtilizadorLOG As String)
            If Lancamentos Is Nothing Then Exit Sub
            For Each L As DTOLancamentoContaPOC In Lancamentos
                Dim reg As New M_RelacaoNecessidadesContasLOG()
                reg.FK_RelacaoNecessidadesLOG = IdLog
                reg.FK_LancamentoSNC = L._PKLancamentoConta
                reg.DataLancamento = L._DataLancamento
                reg.NumeroLancamento = L._NumeroLancamento
                reg.ContaSNC = L._ContaPOC
                reg.DescricaoLancamento = L._DescricaoLancamento
                reg.ValorDebito = L._ValorDebito
                reg.ValorCredito = L._ValorCredito
                reg.Save(UtilizadorLOG)
            Next
        End Sub

        ''' <summary>
        ''' Cria o registo de log (M_RelacaoNecessidadesLOG) do encerramento de uma relação de necessidades
        ''' (da contabilidade e/ou da SASE) e devolve o seu PK.
        ''' </summary>
        Public Function SaveRelacaoNecessidadesLOG_Encerramento(AnoEconomico As Integer, NumeroRelacao As Integer, FKRelacaoNecessidades As Integer, FKRelacaoNecessidadeSASE As Integer, UtilizadorLOG As String) As Integer
            Dim reg As New M_RelacaoNecessidadesLOG()
            reg.AnoEconomico = AnoEconomico
            reg.NumeroRelacao = NumeroRelacao
            reg.FK_RelacaoNecessidades = FKRelacaoNecessidades
            reg.FK_RelacaoNecessidadeSASE = FKRelacaoNecessidadeSASE
            reg.Encerrada = True
            reg.Save(UtilizadorLOG)
            Return reg.PK_RelacaoNecessidadesLOG
        End Function

    End Class
End Namespace
