' Stands in for RelNecessidadesLOGService, the needs-report (relação de necessidades) log service its callers use.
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

        ''' <summary>
        ''' Cria uma nova versão do log (M_RelacaoNecessidadesLOG) da relação de necessidades gravada: copia as colunas
        ''' da linha de M_RelacaoNecessidades (e o nome do requisitante do dto) e devolve o PK do registo de log.
        ''' </summary>
        Public Function SaveRelacaoNecessidadesLOG(IDEscola As Integer, AnoEconomico As Integer, FKRelacaoNecessidades As Integer, FKRelacaoNecessidadeSASE As Integer, NumeroRelacao As Integer, NumeroCabimento As Integer, dto As DTORelacaoNecessidades, UtilizadorLOG As String) As Integer
            Dim m As New M_RelacaoNecessidades(FKRelacaoNecessidades)
            Dim reg As New M_RelacaoNecessidadesLOG()
            reg.FK_RelacaoNecessidades = FKRelacaoNecessidades
            reg.FK_RelacaoNecessidadeSASE = FKRelacaoNecessidadeSASE
            reg.FK_Escola = IDEscola
            reg.AnoEconomico = AnoEconomico
            reg.NumeroRelacao = NumeroRelacao
            reg.NumeroCabimento = NumeroCabimento
            reg.CodigoRelacao = m.CodigoRelacao
            reg.FK_Requisitante = m.FK_Requisitante
            reg.NomeRequisitante = dto.Nome_Requisitante
            If m.DataRelacaoHasValue Then reg.DataRelacao = m.DataRelacao
            reg.Observacoes = m.Observacoes
            If m.DataEconomatoHasValue Then reg.DataEconomato = m.DataEconomato
            reg.ObservacoesEconomato = m.ObservacoesEconomato
            If m.DataCabimentoHasValue Then reg.DataCabimento = m.DataCabimento
            reg.ObservacoesCabimento = m.ObservacoesCabimento
            If m.DataAutorizacaoHasValue Then reg.DataAutorizacao = m.DataAutorizacao
            reg.ObservacoesAutorizacao = m.ObservacoesAutorizacao
            reg.Encerrada = m.Encerrada
            reg.FK_TipoRelacaoNecessidades = m.FK_TipoRelacaoNecessidades
            reg.DescricaoTipoRelacaoNecessidades = m.DescricaoTipoRelacaoNecessidades
            reg.FK_DestinatarioSaida = m.FK_DestinatarioSaida
            reg.RelacaoSemProdutos = m.RelacaoSemProdutos
            reg.Save(UtilizadorLOG)
            Return reg.PK_RelacaoNecessidadesLOG
        End Function

        ''' <summary>
        ''' Grava no log IdLog (M_RelacaoNecessidadesValoresLOG) uma linha da relação de necessidades: a da
        ''' contabilidade (Valor) ou, com RegistoASE, a da SASE (ProdutoASE).
        ''' </summary>
        Public Sub SaveRelacaoNecessidadesValoresLOG(IdLog As Integer, RegistoASE As Boolean, Valor As DTORelacaoNecessidadesValor, ProdutoASE As InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos, UtilizadorLOG As String)
            Dim reg As New M_RelacaoNecessidadesValoresLOG()
            reg.FK_RelacaoNecessidadesLOG = IdLog
            If RegistoASE Then
                reg.FK_RelacaoNecessidadesValorSase = ProdutoASE.PK_RElacaoNecessidadeProduto
                reg.FK_Produto = ProdutoASE.FK_Produto
                reg.Quantidade = ProdutoASE.Quantidade
                reg.ValorUnitario = ProdutoASE.PrecoUnitario
                reg.StockExistente = ProdutoASE.Stock
                reg.FK_Iva = ProdutoASE.FK_Iva
                reg.Iva = ProdutoASE.ValorIVA
                reg.ValorTotalComIva = ProdutoASE.ValorTotal_ComIva
                reg.Saldo = ProdutoASE.SaldoFinal
            Else
                reg.FK_RelacaoNecessidadesValor = Valor.PK_RelacaoNecessidadesValor
                reg.FK_Produto = Valor.FK_Produto
                reg.NomeProduto = Valor.Nome_Produto
                reg.Quantidade = Valor.Quantidade_Necessaria
                reg.ValorUnitario = Valor.Valor_Unitario
                reg.StockExistente = Valor.Stock_Existente
                reg.FK_Iva = Valor.FK_Iva
                reg.ValorTotalComIva = Valor.ValorTotal_ComIva
                reg.FK_Folio = Valor.FK_Folio
                reg.Folio = Valor.Descricao_Folio
                reg.FK_ClassificacaoEconomica = Valor.FK_ClassificacaoEconomica
                reg.ClassificacaoEconomica = Valor.Nome_ClassificacaoEconomica
                reg.NumerosRDF = Valor.Numero_RDF
                reg.FF = Valor.Nome_FonteFinanciamento
                reg.Ativ = Valor.Nome_Atividade
                reg.Saldo = Valor._SaldoFinal
            End If
            reg.Save(UtilizadorLOG)
        End Sub

    End Class
End Namespace
