' Runs a fixed sequence of accounting consistency checks for one school and calendar year and
' gathers each outcome into a list of DTOValidadorContabilidade entries.
' DeleteDataPagamentoRubricasRequisicaoSemValor is called before any check, so whatever it changes
' is already in place when the checks read their data. Each check returns a list of findings. The
' matching entry stores an error type, a Portuguese label, a flag that is true when the list is
' non-empty, and the list itself in one of six positional slots. Three checks run only under
' conditions: SASE usage from 2017, years from 2015, or an INOVAR user.
Imports System.Data.SqlClient
Imports InovarDal

Imports ContabilidadeDAL.DALDTOs
Imports Inovar.PortalBaseModels
Imports System.Web

Namespace DAL
    Partial Public Class ValidadorService

        ''' <summary>
        ''' Builds the validation report by calling each check in turn and wrapping its result, with
        ''' no branching beyond three conditional blocks. The list always has 31 unconditional
        ''' entries, so the total ranges from 31 to 34. For example, AnoCivil 2016 with UsaSase true
        ''' and UtilizadorINOVAR false gives 32 entries: the SASE block is skipped, the 2015 block
        ''' runs, and the INOVAR block is skipped. UsaSase is forwarded to many checks as well as
        ''' gating the SASE block. LogUtilizadorIP reaches only one check.
        ''' </summary>
        Public Function RunValidadorContabilidade(
                IDEscola As Integer, AnoCivil As Integer,
                LogUtilizadorIP As String, UsaSase As Boolean, UtilizadorINOVAR As Boolean) As List(Of DTOValidadorContabilidade)


            ' Entries are appended in execution order, so the order of the calls below is the
            ' order callers receive. The grouping comments in this method mark the sections of
            ' that order.
            Dim validacoes As New List(Of DTOValidadorContabilidade)
            ' Must stay ahead of every check so that all of them see the data after this call.
            DeleteDataPagamentoRubricasRequisicaoSemValor(IDEscola, AnoCivil)
            ' Typed variable reused only by the first two checks. The later checks use their own
            ' inferred variables, and each one's list goes into a constructor slot chosen per
            ' check.
            Dim erros As List(Of DTOValidadorDadosGerais)

            'Primeiro são apresentadas as certidões e orçamentos
            erros = Check_CertidoesFornecedores(IDEscola, AnoCivil)
            ' Constructor arguments are the error type, label and has-findings flag, followed by
            ' six list slots. Certificate findings fill the first slot. Reading Count requires
            ' every check to return a list and not Nothing, or this line throws.
            validacoes.Add(new DTOValidadorContabilidade(TipoErroValidacaoContabilidade.FornecedorComDatasCertidaoInvalida, "Fornecedores com Certidões Inválidas",(erros.Count > 0), erros, Nothing, Nothing, Nothing, Nothing, Nothing))
            erros = Check_OrcamentosComFaltaBlocos(IDEscola, AnoCivil)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.OrcamentosComFaltaDeBlocos, "Orçamentos C/ Classificações N/ Atualizadas", (erros.Count > 0), erros, Nothing, Nothing, Nothing, Nothing, Nothing))

            'Depois as diferenças de valores entre listagens
            Dim erros2 = Check_DiferencasSaldosIniciais(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasSaldosIniciais, "Diferença Saldos Iniciais", (erros2.Count > 0), Nothing, erros2, Nothing, Nothing, Nothing, Nothing))

            Dim erros22 = Check_DiferencasSaldoInicialBalancete(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasSaldoInicialBalancete, "Diferença Saldo Inicial Balancete", (erros22.Count > 0), Nothing, erros22, Nothing, Nothing, Nothing, Nothing))

            ' The fourth argument is passed as the literal True here. The result goes in the
            ' second slot.
            Dim erros3 = Check_BalanceteFolhaCofre(IDEscola, AnoCivil, UsaSase, True)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaBalanceteFolhaCofre, "Diferença Saldos entre Balancete e Folha Cofre", (erros3.Count > 0), Nothing, erros3, Nothing, Nothing, Nothing, Nothing))

            Dim erros4 = Check_DiferencasRubricasBalancete(IDEscola, AnoCivil, 0, UsaSase)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasRubricasBalancetes, "Diferença entre Rubricas dos Balancetes", (erros4.Count > 0), Nothing, erros4, Nothing, Nothing, Nothing, Nothing))

            Dim erros41 = Check_DiferencasBalanceteColunaCaixa(IDEscola, AnoCivil, 0, UsaSase)
            ' The cash-column comparison is placed in the fourth slot, unlike the balance checks
            ' around it.
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasBalancetesColunasCaixa, "Diferença entre Colunas 3/4 e Balancetes", (erros41.Count > 0), Nothing, Nothing, Nothing, erros41, Nothing, Nothing))

            Dim erros5 = Check_DiferencasGuiasTotal_Parcial(IDEscola, AnoCivil)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasGuiasTotalParcial, "Diferença Guias (Somatório dos valores)", (erros5.Count > 0), Nothing, Nothing, Nothing, Nothing, Nothing, erros5))

            Dim erros51 = Check_DiferencasGuiasReposicaoSaldos(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasGuiasReposicaoSaldos, "Diferença Guias Reposição de Saldos", (erros51.Count > 0), Nothing, Nothing, Nothing, Nothing, Nothing, erros51))

            Dim errosComPagamento = Check_DiferencasFolhasVencimentos(
                IDEscola, AnoCivil, 1, 12)
            ' Salary sheet differences go in the fifth slot. Most later comparisons against the
            ' safe sheet use the same slot.
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaFolhasVencimentos,
                                              "Diferença entre Folhas Vencimento e Folha Cofre",
                                              (errosComPagamento.Count > 0), Nothing, Nothing, Nothing, Nothing, errosComPagamento, Nothing))

            ' Recalculated salary sheet differences go in the second slot, not the fifth used by
            ' the previous check.
            Dim errosRecalculado = Check_DiferencasFolhasVencimentosRecalculado(IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasFolhasVencRecalculado,
                                              "Diferença Folhas Vencimento Recalculadas",
                                              (errosRecalculado.Count > 0), Nothing, errosRecalculado, Nothing, Nothing, Nothing, Nothing))

            Dim errosGuias = Check_DiferencasGuiasFolhaCofre(IDEscola, AnoCivil, 1, 12)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaGuiasFolhaCofre,
                                              "Diferença entre Guias e Folha Cofre", (errosGuias.Count > 0),
                                              Nothing, Nothing, Nothing, Nothing, errosGuias, Nothing))

            Dim errosRequisicoes = Check_DiferencasRequisicaoFundosFolhaCofre(IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasRequisicaoFundosFolhaCofre,
                                              "Diferença entre Requisição de Fundos e Folha Cofre",
                                              (errosRequisicoes.Count > 0), Nothing, errosRequisicoes, Nothing, Nothing, Nothing, Nothing))

            Dim errosDescontos = Check_DiferencasDescontosVencimentos(IDEscola, AnoCivil, 1, 12)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasDescontosVencimentos,
                                              "Diferença nos Descontos de Vencimentos/Guias",
                                              (errosDescontos.Count > 0), Nothing, Nothing, Nothing, Nothing, errosDescontos, Nothing))

            ' Not AnoCivil < 2017 is the same as AnoCivil >= 2017. With UsaSase true and AnoCivil
            ' 2016, no SASE entry is added at all, rather than an entry with a false flag.
            If UsaSase AndAlso Not AnoCivil < 2017 Then
                ' This check belongs to a separate SaseService instance created for this call, not
                ' to ValidadorService.
                Dim errosSase = New SaseService().Check_EncargosAseNaoContabilidade(IDEscola, AnoCivil)
                validacoes.Add(
                    New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSaseNaoContabilidade,
                                                  "Compromissos SASE com Incongruências", (errosSase.Count > 0),
                                                  errosSase, Nothing, Nothing, Nothing, Nothing, Nothing))
            End If

            'Agora vêm as validações do compromisso e sua relação com o que está na FOLHA COFRE
            Dim erros6 = Check_EncargosSemFolio(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemFolio,
                                                         "Compromissos sem Fólio associado", (erros6.Count > 0),
                                                         erros6, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim erros7 = Check_EncargosSemClassificacaoEcon(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemClassificacao,
                                              "Compromissos sem Classificação Económica associada",
                                              (erros7.Count > 0), erros7, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim erros8 = Check_EncargosSemRelacaoNecessidades(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemRelacaoNecessidades,
                                              "Compromissos sem Relação de Necessidades associada",
                                              (erros8.Count > 0), erros8, Nothing, Nothing, Nothing, Nothing, Nothing))

            ' Uses the same error type as the previous entry. Only the label tells the two entries
            ' apart.
            Dim erros9 = Check_EncargosRelNecFFAtivClassifInvalidas(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemRelacaoNecessidades,
                                              "Compromissos com Rel. Nec. (Fólio/Classificação inválidas)",
                                              (erros9.Count > 0), erros9, Nothing, Nothing, Nothing, Nothing, Nothing))

            ' This is the only check that receives LogUtilizadorIP.
            Dim erros10 = Check_EncargosPagosSemFolhaCofre(IDEscola, AnoCivil, LogUtilizadorIP)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosPagosSemFolhaCofre,
                                              "Compromissos Pagos Sem Registo Folha Cofre", (erros10.Count > 0),
                                              erros10, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim erros101 = Check_EncargosNaoPagosComFolhaCofre (IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.EncargosNaoPagosComFolhaCofre,
                                              "Compromissos Sem Pagamento Com Registo Folha Cofre", (erros101.Count > 0),
                                              erros101, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim erros11 = Check_EncargosNaoExistentesComRegistoFolhaCofre(IDEscola, AnoCivil, 0, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosNaoExistentesComFolhaCofre,
                                              "Compromissos N/ Existentes Com Registo Folha Cofre",
                                              (erros11.Count > 0), erros11, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim erros12 = Check_EncargosDuplicadosFolhaCofre (IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.EncargosDuplicadosFolhaCofre,
                                              "Compromissos Duplicados na Folha Cofre",
                                              (erros12.Count > 0), erros12, Nothing, Nothing, Nothing, Nothing, Nothing))

            'Check de encargos com valores diferentes na Folha Cofre (Várias retenções)
            Dim erros13 = Check_DiferencaValorEncargosFolhaCofre(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.DiferencaValorEncargosFolhaCofre,
                                              "Compromissos Com Valor Diferente na Folha Cofre",
                                              (erros13.Count > 0), Nothing, Nothing, Nothing, Nothing, erros13, Nothing))

            ' The argument order differs from the other checks, with UsaSase first. The last
            ' argument is negated, so it is True for users who are not INOVAR users.
            Dim erros14 = Check_DiferencasEntreTotalIvaRelacaoNecEncargo(UsaSase, IDEscola,
                                                                         AnoCivil, Not UtilizadorINOVAR)

            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.DiferencaTotalRelNecTotalCompromisso,
                                              "Diferença Valor Total Relação Necessidades e Valor Total Compromisso",
                                              (erros14.Count > 0), Nothing, Nothing, Nothing, Nothing, erros14, Nothing))

            Dim erros15 = Check_DiferencaColCaixaEncargosFolhaCofre (IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.DiferencaColCaixaEncargosFolhaCofre,
                                              "Diferenças Coluna Caixa entre Compromissos e Folha Cofre",
                                              (erros15.Count > 0), Nothing, Nothing, Nothing, Nothing, erros15, Nothing))


            'Agora as validações das relações de necessidades onde o Valor Final é 0
            Dim erros16 = Check_RelNecValorFinalZero(IDEscola, AnoCivil, UsaSase)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.RelacaoNecessidadesValorFinalZero,
                                              "Relações de Necessidades com Valor Final Zero", (erros16.Count > 0),
                                              erros16, Nothing, Nothing, Nothing, Nothing, Nothing))

            ' Bank reconciliation date results are the only results placed in the third slot.
            Dim errosRecMovDate = Check_ReconciliacaoBancariaDatasErradas(IDEscola, AnoCivil)

            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.ReconciliacaoBancariaDatasErradas,
                                              "Reconciliações Bancárias com Datas Inválidas",
                                              (errosRecMovDate.Count > 0), Nothing, Nothing, errosRecMovDate, Nothing, Nothing, Nothing))

            ' The difference between a funds requisition total and its associated guides goes in
            ' the first slot.
            Dim errosDifGuiasReq = Check_DiferencasRequisicaoFundosGuiasAssociadas (IDEscola, AnoCivil)

            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.DiferencaRequisicaoGuiasAssociadas,
                                              "Diferença Entre Total da Requisição de Fundos e Guias Associadas",
                                              (errosDifGuiasReq.Count > 0), errosDifGuiasReq, Nothing, Nothing, Nothing, Nothing, Nothing))

            ' The two requisition checks both use the first slot and report opposite cases: unpaid
            ' with a safe-sheet record, and paid without one.
            Dim errosPjPendentes  = Check_RequisicaoNaoPagasComFolhaCofre (IDEscola, AnoCivil)
            validacoes.Add(
                    New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.RequisicaoNaoPagaComFolhaCofre,
                                                  "Requisições Sem Pagamento Com Registo Folha Cofre", (errosPjPendentes.Count > 0),
                                                  errosPjPendentes, Nothing, Nothing, Nothing, Nothing, Nothing))

            Dim errosPJPagasSFC = Check_RequisicaoPagaSemFolhaCofre(IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.RequisicaoPagaSemFolhaCofre,
                                                      "Requisições Pagas Sem Registo Folha Cofre", (errosPJPagasSFC.Count > 0),
                                                      errosPJPagasSFC, Nothing, Nothing, Nothing, Nothing, Nothing))

            ' The check runs only for AnoCivil 2015 and later. For 2014 the entry is omitted from
            ' the list.
            If AnoCivil >= 2015 Then
                Dim errosFCComplementar = Check_FolhaCofreComplementar (IDEscola, AnoCivil)
                validacoes.Add(
                    New DTOValidadorContabilidade (TipoErroValidacaoContabilidade.DocumentosFolhaCofreComplementar,
                                                  "Documentos Contabilizados na Gerência Anterior", (errosFCComplementar.Count > 0),
                                                  Nothing, Nothing, Nothing, Nothing, errosFCComplementar, Nothing))
            End If

            ' Runs unconditionally. Its result goes in the fifth slot.
            Dim GuiasFolhasPorPagar = Check_GuiasFolhasReqFundosPorPagar(IDEscola, AnoCivil)
            validacoes.Add(
                New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.GuiasFolhasReqFundosSemPagamento,
                                              "Guias/Folhas de Venc./Req. Fundos Por Pagar",
                                              (GuiasFolhasPorPagar.Count > 0),
                                              Nothing, Nothing, Nothing, Nothing, GuiasFolhasPorPagar, Nothing))


            ' Gated by UtilizadorINOVAR. When present, this is always the last entry.
            If UtilizadorINOVAR Then
                Dim APBCFErros = Check_DiferencasLiquidacaoFolhaCofre(IDEscola, AnoCivil)
                validacoes.Add(
                    New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaLiquidacaoFolhaCofre,
                                                  "Diferenças Liquidação e Folha de Cofre",
                                                  (APBCFErros.Count > 0), APBCFErros, Nothing, Nothing, Nothing, Nothing, Nothing))
            End If

            ' There is no exception handling. If any check throws, the entries gathered so far are
            ' discarded and the exception reaches the caller.
            Return validacoes

        End Function

    End Class

End Namespace
