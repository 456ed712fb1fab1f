' Runs one accounting-consistency check for a school and civil year, chosen by a TipoErroValidacao
' value, and wraps what it finds in a single DTOValidadorPOC. Before choosing the check,
' RunValidadorPOC fills the class's shared account cache (_LContas, _DcContas, _DcContasC) if it
' is empty. Several checks then receive _DcContas, or the instance fields
' _hashPkEncargosTransitados and _hashPkEncargosTransitadosASE, from that shared state. Each check
' runs either as a method of this partial class or on a new ValidacaoServiceNew,
' SNCValidacoesService or AuxiliosService built just for that call. The civil year decides whether
' some checks run at all, and 2018 is the dividing year for the wording of many labels.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels

Namespace DAL
Partial Public Class ValidacaoService

    Public Function RunValidadorPOC(IDEscola As Integer, AnoCivil As Integer, LogUtilizadorIP As String, EndPointCibe As String, UsaASE As Boolean, TipoErroValidacao As ContabilidadeDAL.DALDTOs.TipoErroValidacao, MesFinalInventarioValidar As Integer, UtilizadorInovar As Boolean, TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemInovarRecorrente As Boolean, TemEFA As Boolean) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorPOC)

        ' Starts empty. Each Case adds at most one item, so callers get either nothing or exactly
        ' one result for the requested type.
        Dim result As New List(Of DTOValidadorPOC)
        ' Created on every call, but used only when the account cache below has to be filled.
        Dim SrvCT As New ContasService

        ' dataInicio and dataFim cover the whole civil year. For AnoCivil 2021 they are 1 Jan 2021
        ' and 31 Dec 2021, with no time part. Only the checks that take a date range use them. A
        ' year outside the range Date accepts throws here, before the cache is touched or any
        ' check runs.
        Dim dataInicio As Date = New Date(AnoCivil, 1, 1)
        Dim dataFim As Date = New Date(AnoCivil, 12, 31)

        ' Holds the accounts returned by GetContas, keyed as that method keys them. It is used
        ' only while the cache is being filled.
        Dim dcContas As Dictionary(Of String, DTOContas)
        ' The cache is filled only while _LContas is empty. Once it holds entries, later calls on
        ' the same instance reuse it, whatever IDEscola or AnoCivil they pass. If GetContas
        ' returns no accounts, the cache stays empty and is fetched again on the next call.
        If _LContas.Count = 0 Then
            ' Loads the accounts for this school and year. The False argument is passed as given.
            ' Its values become _LContas, which decides on the next call whether loading is needed
            ' again.
            dcContas = SrvCT.GetContas(IDEscola, False, AnoCivil)
            Me._LContas = dcContas.Values.ToList()
            ' _DcContas maps each account key to its _DescricaoConta. The source is already a
            ' Dictionary, so its keys are unique and ToDictionary cannot fail on a duplicate key.
            ' This is the map later passed to the ValidacaoServiceNew checks that take _DcContas.
            Me._DcContas = dcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            ' _DcContasC is keyed by _CodigoConta rather than by the GetContas key. Those codes
            ' can repeat, so the ContainsKey test keeps the first account in _LContas order for
            ' each code and skips the rest instead of throwing.
            Me._DcContasC = New Dictionary(Of String, DTOContas)
            For Each itemConta In _LContas
                If Not Me._DcContasC.ContainsKey(itemConta._CodigoConta) Then
                    Me._DcContasC.Add(itemConta._CodigoConta, itemConta)
                End If
            Next
        End If

        ' Dispatches on the requested error type. There is no Case Else, so an enum value not
        ' listed here falls through and the method returns an empty list.
        Select Case TipoErroValidacao
            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosNumeroZero
                ' Checks journal entries of this school and year. The findings go into the DTO's
                ' fourth argument.
                Dim lLancamentosNumeroZero = Check_LancamentosNumeroZero(IDEscola, AnoCivil)
                ' In every DTOValidadorPOC built here the arguments are, in order: the type, the
                ' label, a has-errors flag taken from Count > 0, two findings slots (only one
                ' filled, depending on the check), a sixth slot, and the action. Count is read
                ' directly, so each check must return a collection rather than Nothing. An empty
                ' collection gives a result with the flag set to False, not an absent result.
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosNumeroZero, "Lançamentos sem Número", lLancamentosNumeroZero.Count > 0, lLancamentosNumeroZero, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosManuais
                ' The result is marked ApenasAlerta. Besides this case, only
                ' SemContaGerenciaCriada uses that action, so these findings are flagged but do
                ' not ask for correction.
                Dim lLancamentosManuais = Check_LancamentosManuais(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosManuais, "Lançamentos Manuais", lLancamentosManuais.Count > 0, lLancamentosManuais, Nothing, Nothing, ValidadorTipoAccao.ApenasAlerta))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosNegativos
                ' Same shape as the number-zero check: the findings go in the fourth slot, and the
                ' action is RequerCorrecao.
                Dim lLancamentosNegativos = Check_LancamentosNegativos(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosNegativos, "Lançamentos Negativos", lLancamentosNegativos.Count > 0, lLancamentosNegativos, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FoliosSemOrcamento
                ' Runs on a new ValidacaoServiceNew and forwards UsaASE. The result is marked
                ' RequerAnalise rather than RequerCorrecao, and the findings go in the fifth slot.
                Dim lFoliosSemOrcamento = (New ValidacaoServiceNew).Check_FoliosSemOrcamento(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FoliosSemOrcamento, "Fólios Sem Orçamento", lFoliosSemOrcamento.Count > 0, Nothing, lFoliosSemOrcamento, Nothing, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreSemLancPoc
                ' Runs on this class with the school and year only. The findings are placed in the
                ' fifth slot.
                Dim lMovimentosFolhasCofreSemLancamentosPOC = Check_RegistoFolhaCofreSemLancamentoPOC(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreSemLancPoc, "Registos Folha Cofre Sem Movimentos", lMovimentosFolhasCofreSemLancamentosPOC.Count > 0, Nothing, lMovimentosFolhasCofreSemLancamentosPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.IRSPensoesSemPOC
                ' Called with the civil year only. IDEscola is not passed, so the school filter,
                ' if any, is up to the check itself.
                Dim lIRSPensoesSemPOC = Check_IRSPensoes(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.IRSPensoesSemPOC, "IRS (Pensões) Sem Lançamentos", lIRSPensoesSemPOC.Count > 0, Nothing, lIRSPensoesSemPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreSemAnulacao
                ' Unlike most of the folha cofre checks around it, this one puts its findings in
                ' the fourth slot.
                Dim lMovimentosFolhasCofreSemAnulacoes = Check_MovimentosFolhaCofreSemAnulacoes(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreSemAnulacao, "Movimentos Folha Cofre Sem Anulação", lMovimentosFolhasCofreSemAnulacoes.Count > 0, lMovimentosFolhasCofreSemAnulacoes, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreComValorErrado
                ' Forwards UsaASE to the check. The findings go in the fifth slot, and the action
                ' is RequerCorrecao.
                Dim lMovimentosFolhasCofreComValorErrado = Check_RegistoFolhaCofreComTotalErrado(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreComValorErrado, "Movimentos Folha Cofre Com Valor Errado", lMovimentosFolhasCofreComValorErrado.Count > 0, Nothing, lMovimentosFolhasCofreComValorErrado, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreComMesmoTipoConta
                ' Runs on this class with the school and year. The findings are reported in the
                ' fifth slot.
                Dim lMovimentosFolhasCofreLancamentoPOCMesmoTipo = Check_RegistoFolhaCofreLancamentoPOCMesmoTipo(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhaCofreComMesmoTipoConta, "Movimentos Folha Cofre Com Mesmo Tipo Conta", lMovimentosFolhasCofreLancamentoPOCMesmoTipo.Count > 0, Nothing, lMovimentosFolhasCofreLancamentoPOCMesmoTipo, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol56ComContaBanco
                ' Same school/year call shape. The findings go in the fifth slot.
                Dim lEntradasFolhaCofreCol56ComContaBanco = Check_EntradasFolhaCofreCol56ComContaBanco(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol56ComContaBanco, "Entradas Folha Cofre Coluna 5/6 Com Conta de Banco", lEntradasFolhaCofreCol56ComContaBanco.Count > 0, Nothing, lEntradasFolhaCofreCol56ComContaBanco, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol56ContaCredito
                ' The findings go in the fourth slot. The label says "Inválidas" rather than
                ' naming the account side.
                Dim lEntradasFolhaCofreCol56ContaCredito = Check_EntradasFolhaCofreCol56ContaCredito(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol56ContaCredito, "Entradas Folha Cofre Coluna 5/6 Inválidas", lEntradasFolhaCofreCol56ContaCredito.Count > 0, lEntradasFolhaCofreCol56ContaCredito, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol5SemReceitaNC
                ' Delegated to a new ValidacaoServiceNew with the school and year. The findings go
                ' in the fifth slot.
                Dim lEntradasFolhaCofreCol5SemReceitaNC = (New ValidacaoServiceNew).Check_EntradasFCCol5SemRecNC(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.EntradaFolhaCofreCol5SemReceitaNC, "Entradas Folha Cofre Coluna 5 S/ Registo Liquidação", lEntradasFolhaCofreCol5SemReceitaNC.Count > 0, Nothing, lEntradasFolhaCofreCol5SemReceitaNC, Nothing, ValidadorTipoAccao.RequerCorrecao))


            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCSemMovimentoPOC
                ' Delegated to a new ValidacaoServiceNew. Only the label below depends on the
                ' year; the check is called the same way in every year.
                Dim lError = (New ValidacaoServiceNew).Check_ReceitasNC_SemPOC(IDEscola, AnoCivil)
                ' For 2018 and later the label says "contas" instead of "POC". For example,
                ' AnoCivil 2017 gives "Liquidação Sem Movimento POC" and 2018 gives "Liquidação
                ' sem movimento contas". Every other "msg" below follows the same 2018 cut-off.
                Dim msg As String = If(AnoCivil >= 2018, "Liquidação sem movimento contas", "Liquidação Sem Movimento POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCSemMovimentoPOC, msg, lError.Count > 0, Nothing, lError, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCColuna6ValorDiferenteFolhaCofre
                ' Runs only when UtilizadorInovar is True and the year is before 2018. For
                ' example, an Inovar user with 2017 gets one result, but 2018 or a non-Inovar
                ' caller gets an empty list. Both operands are plain Booleans, so the
                ' non-short-circuit And evaluates both without side effects.
                If UtilizadorInovar = True And AnoCivil < 2018 Then
                    Dim lError = (New ValidacaoServiceNew).Check_ReceitasNC_Col6_EntradaFolhaCofre(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCColuna6ValorDiferenteFolhaCofre, "Liquidação Coluna 6 C/ Valor Diferente Folha Cofre", lError.Count > 0, Nothing, lError, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCComValorDiferentePOC
                ' Delegated to a new ValidacaoServiceNew with the school and year. The label
                ' wording switches at 2018.
                Dim lError = (New ValidacaoServiceNew).Check_ReceitasNC_ValorDiferente(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Liquidação c/ valor diferente (contas)", "Liquidação C/ Valor Diferente POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RNCComValorDiferentePOC, msg, lError.Count > 0, Nothing, lError, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhaCofreBancoComMovimentosPOCInvalidos
                ' Runs on this class. The label wording switches at 2018, and the findings go in
                ' the fifth slot.
                Dim lFolhasCofreBancoComLancamentosPOCInvalidos = Check_FolhaCofreBancoComMovimentosPOCInvalidos(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Folha Cofre (Banco) com Movimentos contas inválidos", "Folha Cofre (Banco) com Movimentos POC inválidos")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhaCofreBancoComMovimentosPOCInvalidos, msg, lFolhasCofreBancoComLancamentosPOCInvalidos.Count > 0, Nothing, lFolhasCofreBancoComLancamentosPOCInvalidos, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosPOCSemRegistoTabelaOrigem
                ' Looks for movements whose source record is absent. The findings are placed in
                ' the fourth slot.
                Dim lMovimentosSemRegistoTabelaOrigem = Check_MovimentosSemRegistoTabelaOrigem(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosPOCSemRegistoTabelaOrigem, "Movimentos Sem Registo de Origem", lMovimentosSemRegistoTabelaOrigem.Count > 0, lMovimentosSemRegistoTabelaOrigem, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))


            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosAnulacaoSemRegistoOrigem
                ' Same shape as the check above, but for cancellation movements. The findings go
                ' in the fourth slot.
                Dim lMovimentosAnuladosSemRegistoOrigem = Check_AnulacoesSemRegistoOrigem(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosAnulacaoSemRegistoOrigem, "Movimentos Anulados Sem Registo de Origem", lMovimentosAnuladosSemRegistoOrigem.Count > 0, lMovimentosAnuladosSemRegistoOrigem, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosMaterialSemAnulacao
                ' Runs only for years before 2018. From 2018 on, this type yields an empty list.
                If AnoCivil < 2018 Then
                    Dim lMovimentosReqFundosSemAnulacoes = Check_MovimentosReqFundosSemAnulacoes(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosMaterialSemAnulacao, "Movimentos Req. Fundos (Material) Sem Anulação", lMovimentosReqFundosSemAnulacoes.Count > 0, lMovimentosReqFundosSemAnulacoes, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosMaterialSoComAnulacao
                If AnoCivil < 2018 Then
                    ' Also limited to years before 2018. Unlike its sibling above, this one
                    ' reports its findings in the fifth slot.
                    Dim lMovimentosReqFundosSoComAnulacao = Check_ReqFundosComAnulacoesSemMovimentosFinais(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosMaterialSoComAnulacao, "Movimentos Req. Fundos (Material) Só Com Anulação", lMovimentosReqFundosSoComAnulacao.Count > 0, Nothing, lMovimentosReqFundosSoComAnulacao, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosFFDiferente123_129
                ' Runs only for Inovar users, on a new SNCValidacoesService. The result is marked
                ' RequerAnalise.
                If UtilizadorInovar = True Then
                    Dim lList = (New SNCValidacoesService()).Check_EntradaReqFundosComFFDiferente(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosReqFundosFFDiferente123_129, "Diferença Entrada Req. Fundos FF 123/129", lList.Count > 0, Nothing, lList, Nothing, ValidadorTipoAccao.RequerAnalise))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosDebitoCreditoDiferente
                ' Takes the date range built at the top instead of AnoCivil, and no UsaASE. The
                ' findings go in the fifth slot.
                Dim lList = Check_LancamentosComTotalDebitoCreditoDiferentes(IDEscola, dataInicio, dataFim)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosDebitoCreditoDiferente, "Lançamentos Total Débito Diferente Total Crédito", lList.Count > 0, Nothing, lList, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasSemContasPOC
                ' Limited to years before 2018, like the other guia checks that follow.
                If AnoCivil < 2018 Then
                    Dim lGuiasSemLancamentoPOC = Check_GuiasSemLancamentoPOC(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasSemContasPOC, "Guias Sem Movimentos", lGuiasSemLancamentoPOC.Count > 0, Nothing, lGuiasSemLancamentoPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasComValoresDiferentesContasPOC
                If AnoCivil < 2018 Then
                    ' Before 2018 only. It compares the values of guias with their movements and
                    ' reports them in the fifth slot.
                    Dim lGuiasComValoresDiferentesLancamentoPOC = Check_GuiasComValoresDiferentesLancamentoPOC(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasComValoresDiferentesContasPOC, "Guias Com Valores Diferentes dos Movimentos", lGuiasComValoresDiferentesLancamentoPOC.Count > 0, Nothing, lGuiasComValoresDiferentesLancamentoPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasPagasSemAutorizacaoPagamento
                If AnoCivil < 2018 Then
                    ' Before 2018 only. The findings go in the fifth slot.
                    Dim lGuiasPagasSemAutorizcaoPagamento = Check_GuiasPagasSemAutorizcaoPagamento(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasPagasSemAutorizacaoPagamento, "Guias Pagas Sem Autorização de Pagamento", lGuiasPagasSemAutorizcaoPagamento.Count > 0, Nothing, lGuiasPagasSemAutorizcaoPagamento, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasAnuladasSemAnulContasPOC
                ' Unlike the three guia checks above, this one has no year gate and runs in every
                ' year.
                Dim lGuiasAnuladasSemAnulacaoPOC = Check_GuiasAnuladasSemAnulacaoPOC(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.GuiasAnuladasSemAnulContasPOC, "Guias Anuladas Sem Anulação Movimentos contas", lGuiasAnuladasSemAnulacaoPOC.Count > 0, Nothing, lGuiasAnuladasSemAnulacaoPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ReqMaterialGuiasRepSaldosSemConta07
                ' Runs on a new SNCValidacoesService with the year only, not IDEscola. The
                ' findings go in the fourth slot.
                Dim lList = (New SNCValidacoesService()).Check_ReqMaterialGuiaRSAcres_07(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ReqMaterialGuiasRepSaldosSemConta07, "Requisições Material / Guias Rep. Saldos sem conta 07 (Duplo Cabimento)", lList.Count > 0, lList, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesSemContasPoc
                ' Runs on this class with UsaASE. The findings go in the fifth slot.
                Dim lRelacoesNecessidadesSemLancamentosPOC = Check_RelacoesNecessidadesSemLancamentosPOC(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesSemContasPoc, "Relações Necessidades sem Lançamentos", lRelacoesNecessidadesSemLancamentosPOC.Count > 0, Nothing, lRelacoesNecessidadesSemLancamentosPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComContasPocInvalidas
                ' Delegated to a new ValidacaoServiceNew with UsaASE. The findings go in the fifth
                ' slot.
                Dim lRelacoesNecessidadesComLancamentosPOCInvalidos = (New ValidacaoServiceNew).Check_RelacoesNecComLancamentosPOCInvalidos(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComContasPocInvalidas, "Relações Necessidades com Lançamentos Inválidos", lRelacoesNecessidadesComLancamentosPOCInvalidos.Count > 0, Nothing, lRelacoesNecessidadesComLancamentosPOCInvalidos, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComFFDiferenteContaPOC
                ' Receives _DcContas, so it depends on the cache filled at the top of this method.
                ' The findings go in the fourth slot.
                Dim lRelacoesNecessidadesComFFDiferenteContaPOC = (New ValidacaoServiceNew).Check_RelNecessidadesComFFDiferenteContaPOC(IDEscola, AnoCivil, _DcContas)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComFFDiferenteContaPOC, "Rel. Nec. com FF Diferente Conta (ultimo digito)", lRelacoesNecessidadesComFFDiferenteContaPOC.Count > 0, lRelacoesNecessidadesComFFDiferenteContaPOC, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecessidadesEncerradaSemContasPoc
                ' Runs on this class with UsaASE. The label wording switches at 2018.
                Dim lRelacoesNecessidadesEncerradasSemLancamentosPOC = Check_RelacoesNecessidadesEncerradasSemLancamentosPOC(IDEscola, AnoCivil, UsaASE)
                Dim msg As String = If(AnoCivil >= 2018, "Relação de necessidades encerradas sem movimentos", "Relações Necessidades Encerradas sem Lançamentos POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecessidadesEncerradaSemContasPoc, msg, lRelacoesNecessidadesEncerradasSemLancamentosPOC.Count > 0, Nothing, lRelacoesNecessidadesEncerradasSemLancamentosPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComTotalDiferenteContaPOC
                ' Delegated to a new ValidacaoServiceNew with UsaASE. The label is chosen by year.
                Dim lRelacoesNecessidadesComTotalDiferenteLancamentosPOC = (New ValidacaoServiceNew).Check_RelacoesNecComTotalDiferenteLancamentosPOC(IDEscola, AnoCivil, UsaASE)
                Dim msg As String = If(AnoCivil >= 2018, "Relação de necessidades com valor total diferente movimentos", "Rel. Nec. com Valor Total Diferente Contas POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComTotalDiferenteContaPOC, msg, lRelacoesNecessidadesComTotalDiferenteLancamentosPOC.Count > 0, Nothing, lRelacoesNecessidadesComTotalDiferenteLancamentosPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComTotalZeroEMovPOC
                ' Delegated to a new ValidacaoServiceNew. The label is the same in every year.
                Dim lList = (New ValidacaoServiceNew).Check_RelacoesNecComTotalZeroELancamentosPOC(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecessidadesComTotalZeroEMovPOC, "Rel. Nec. com Valor Zero e movimentos contas", lList.Count > 0, Nothing, lList, Nothing, ValidadorTipoAccao.RequerCorrecao))


            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemContasPoc
                ' The label is built before the check runs. It differs from the later-year wording
                ' only by the "POC" suffix before 2018.
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos sem Lançamentos", "Compromissos sem Lançamentos POC")
                ' Takes the date range and UsaASE instead of AnoCivil. The findings go in the
                ' fifth slot.
                Dim lCompromissosSemLancamentosPOC = Check_CompromissosSemLancamentosPOC(IDEscola, dataInicio, dataFim, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemContasPoc, msg, lCompromissosSemLancamentosPOC.Count > 0, Nothing, lCompromissosSemLancamentosPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComNumeroLancamentoInvalido
                ' Delegated to a new ValidacaoServiceNew with the school and year. The findings go
                ' in the fifth slot.
                Dim lCompromissosComNumLancDiferentePorTipo = (New ValidacaoServiceNew).Check_EncargosComNumLancDiferentePorTipo(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComNumeroLancamentoInvalido, "Compromissos com Número de Lançamento inválido", lCompromissosComNumLancDiferentePorTipo.Count > 0, Nothing, lCompromissosComNumLancDiferentePorTipo, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComLancamentosInvalidos
                ' Runs on this class with UsaASE. The label wording switches at 2018.
                Dim lCompromissosComLancamentosPOCInvalidos = Check_CompromissosComLancamentosPOCInvalidos(IDEscola, AnoCivil, UsaASE)
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos com movimentos inválidos", "Compromissos com Lançamentos POC inválidos")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComLancamentosInvalidos, msg, lCompromissosComLancamentosPOCInvalidos.Count > 0, Nothing, lCompromissosComLancamentosPOCInvalidos, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComValorCabimentoDiferente
                ' Delegated to a new ValidacaoServiceNew with UsaASE. The findings go in the fifth
                ' slot.
                Dim lCompromissosComValorDiferenteCabimento = (New ValidacaoServiceNew).Check_EncargoComValorDiferenteCabimento(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComValorCabimentoDiferente, "Compromissos com Valor de Cabimento Diferente", lCompromissosComValorDiferenteCabimento.Count > 0, Nothing, lCompromissosComValorDiferenteCabimento, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemContaFornecedor
                ' Passes the instance fields _hashPkEncargosTransitados and
                ' _hashPkEncargosTransitadosASE. This method reads them but never sets them, so
                ' their contents are whatever the instance already holds when the call is made.
                Dim lCompromissosSemContaFornecedor = (New ValidacaoServiceNew).Check_CompromissosSemContaFornecedor(IDEscola, AnoCivil, UsaASE, Me._hashPkEncargosTransitados, Me._hashPkEncargosTransitadosASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemContaFornecedor, "Compromissos sem Conta de Fornecedor", lCompromissosSemContaFornecedor.Count > 0, Nothing, lCompromissosSemContaFornecedor, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComSaldoConta31
                ' Runs only for Inovar users and uses the cached _DcContas. The findings go in the
                ' fourth slot.
                If UtilizadorInovar = True Then
                    Dim lCompromissosComSaldoConta31 = (New ValidacaoServiceNew).Check_Conta31ComSaldo(IDEscola, AnoCivil, _DcContas)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComSaldoConta31, "Compromissos com Saldo na Conta '31'", lCompromissosComSaldoConta31.Count > 0, lCompromissosComSaldoConta31, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComFFAtivDiferente
                ' Runs on this class with UsaASE. The findings go in the fifth slot.
                Dim lCompromissosComFFAtivDiferente = Check_CompromissosComFFAtivDiferente(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComFFAtivDiferente, "Compromissos com FF/Ativ Diferente Movimento", lCompromissosComFFAtivDiferente.Count > 0, Nothing, lCompromissosComFFAtivDiferente, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComFFDiferenteContaPOC
                ' Uses the cached _DcContas. The label is chosen by year, and the findings go in
                ' the fourth slot.
                Dim lCompromissosComFFDiferenteContaPOC = (New ValidacaoServiceNew).Check_CompromissosComFFDiferenteContaPOC(IDEscola, AnoCivil, _DcContas)
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos com FF diferente movimentos (últimos dígitos)", "Compromissos com FF Diferente Conta POC (ultimo digito)")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComFFDiferenteContaPOC, msg, lCompromissosComFFDiferenteContaPOC.Count > 0, lCompromissosComFFDiferenteContaPOC, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComMovimentosPOCDuplicados
                ' Runs on this class with UsaASE. The label wording switches at 2018.
                Dim lCompromissosComMovimentosPOCDuplicados = Check_CompromissosComMovimentosPOCDuplicados(IDEscola, AnoCivil, UsaASE)
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos com movimentos duplicados", "Compromissos com Movimentos POC duplicados")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComMovimentosPOCDuplicados, msg, lCompromissosComMovimentosPOCDuplicados.Count > 0, Nothing, lCompromissosComMovimentosPOCDuplicados, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComAutorizPagamentoDuplicados
                ' Called with the school and year only; no UsaASE is passed. The findings go in
                ' the fifth slot.
                Dim lCompromissosComAutPagamentoDuplicados = Check_CompromissosComAutPagamentoDuplicados(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComAutorizPagamentoDuplicados, "Compromissos com Autorização de Pagamento duplicados", lCompromissosComAutPagamentoDuplicados.Count > 0, Nothing, lCompromissosComAutPagamentoDuplicados, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComConta1
                ' Uses the date range and UsaASE. The findings go in the fifth slot.
                Dim lCompromissosComLancamentosPOCConta1 = Check_CompromissosComLancamentosPOCConta1(IDEscola, dataInicio, dataFim, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComConta1, "Compromissos com Lançamentos Conta '1'", lCompromissosComLancamentosPOCConta1.Count > 0, Nothing, lCompromissosComLancamentosPOCConta1, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComContaForncedDiferente
                ' Runs on this class with UsaASE. The label covers both a differing supplier
                ' account and a differing value.
                Dim lCompromissosComContaFornecedorDiferente = Check_CompromissosComContaFornecedorDiferente(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosComContaForncedDiferente, "Compromissos c/ Conta Fornecedor ou Valor Diferente (Aut. Pag.)", lCompromissosComContaFornecedorDiferente.Count > 0, Nothing, lCompromissosComContaFornecedorDiferente, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemAnalitica
                ' Uses the date range and UsaASE. The result is marked RequerAnalise, and the
                ' label wording switches at 2018.
                Dim lCompromissosSemRegistoAnalitica = Check_CompromissosSemRegistoAnalitica(IDEscola, dataInicio, dataFim, UsaASE)
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos sem Cont. Gestão Associada/Dif. Valores", "Compromissos sem Analítica Associada/Dif. Valores")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemAnalitica, msg, lCompromissosSemRegistoAnalitica.Count > 0, Nothing, lCompromissosSemRegistoAnalitica, Nothing, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosASESemNIFFornecedor
                ' Receives UsaASE even though the label names ASE explicitly. The findings go in
                ' the fourth slot.
                Dim lCompromissosASESemNIF = Check_CompromissosASESemNIF(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosASESemNIFFornecedor, "Compromissos (ASE) Sem NIF Fornecedor na Conta", lCompromissosASESemNIF.Count > 0, lCompromissosASESemNIF, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosExtraOrcComAutorizPagamento
                ' Delegated to a new ValidacaoServiceNew with UsaASE and the cached _DcContas. The
                ' findings go in the fourth slot.
                Dim lCompromissosExtraOrcComAutPagamento = (New ValidacaoServiceNew).Check_CompromissosExtraOrcComAutPagamento(IDEscola, AnoCivil, UsaASE, _DcContas)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosExtraOrcComAutorizPagamento, "Compromissos Extra-Orçamental C/ Aut. Pagamento", lCompromissosExtraOrcComAutPagamento.Count > 0, lCompromissosExtraOrcComAutPagamento, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDiferente
                ' Runs on this class with UsaASE. The findings go in the fifth slot.
                Dim lCompromissosComAutorizPagamentoDiferente = Check_EncargoDiferenteAutorizPagamento(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDiferente, "Compromissos Com Autorização Pagamento Diferente", lCompromissosComAutorizPagamentoDiferente.Count > 0, Nothing, lCompromissosComAutorizPagamentoDiferente, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoSemPOC
                ' Runs only for years before 2018. From 2018 on, this type yields an empty list.
                If AnoCivil < 2018 Then
                    Dim lCompromissosComAutorizPagamentoSemPOC = Check_EncargoAutorizPagamentoSemPOC(IDEscola, AnoCivil, UsaASE)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoSemPOC, "Compromissos C/ Autorização Pagamento S/ Contas", lCompromissosComAutorizPagamentoSemPOC.Count > 0, Nothing, lCompromissosComAutorizPagamentoSemPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFFAtiv
                ' Runs on this class with UsaASE. The findings go in the fifth slot.
                Dim lCompromissosComAutorizPagamentoDiferenteFFAtiv = Check_EncargoAutorizPagamentoFFAtivDiferente(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFFAtiv, "Compromissos C/ Autorização Pagamento Diferença FF/Ativ", lCompromissosComAutorizPagamentoDiferenteFFAtiv.Count > 0, Nothing, lCompromissosComAutorizPagamentoDiferenteFFAtiv, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosCabimentoDifClassEcon
                ' The lower-case validacaoservicenew names the same type as ValidacaoServiceNew,
                ' because Visual Basic identifiers are case-insensitive. This check also receives
                ' _DcContas.
                Dim lList = (New validacaoservicenew).Check_EncargoClassifEconDiferenteCabimento(IDEscola, AnoCivil, UsaASE, _DcContas)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosCabimentoDifClassEcon, "Compromissos C/ Cabimento Dif. (Class. Econ.)", lList.Count > 0, lList, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosCabimentoDifClassEconContaPOC
                ' Same call shape as the check above. The findings go in the fourth slot.
                Dim lList = (New validacaoservicenew).Check_EncargoCabimentoContaPocDiferenteClassif(IDEscola, AnoCivil, UsaASE, _DcContas)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosCabimentoDifClassEconContaPOC, "Compromissos C/ Cabimento Dif. Classif. (Conta)", lList.Count > 0, lList, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifClassEcon
                ' Takes UsaASE but not _DcContas. The findings go in the fifth slot.
                Dim lList = (New validacaoservicenew).Check_EncargoAutorizPagamentoClassifEconDiferente(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifClassEcon, "Compromissos C/ Aut. Pagamento Dif. (Class. Econ.)", lList.Count > 0, Nothing, lList, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofre
                ' This check and the next two take only the school and year, with no UsaASE.
                Dim lCompromissosComAutorizPagamentoDiferenteFolhaCofre = Check_EncargoAutorizPagamentoDiferenteFolhaCofre(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofre, "Compromissos C/ Autorização Pagamento diferente Folha Cofre", lCompromissosComAutorizPagamentoDiferenteFolhaCofre.Count > 0, Nothing, lCompromissosComAutorizPagamentoDiferenteFolhaCofre, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofreClassif
                ' Same call shape as the check above. The findings go in the fifth slot.
                Dim lCompromissosComAutorizPagamentoDiferenteFolhaCofreClassif = Check_EncargoAutorizPagamentoDiferenteFolhaCofreClassif(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofreClassif, "Compromissos C/ Autorização Pag. diferente Folha Cofre (Classif.)", lCompromissosComAutorizPagamentoDiferenteFolhaCofreClassif.Count > 0, Nothing, lCompromissosComAutorizPagamentoDiferenteFolhaCofreClassif, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofreFF
                ' Same call shape as the two checks above. The findings go in the fifth slot.
                Dim lCompromissosComAutorizPagamentoDiferenteFolhaCofreFF = Check_EncargoAutorizPagamentoDiferenteFolhaCofreFF(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAutorizPagamentoDifFolhaCofreFF, "Compromissos C/ Autorização Pag. diferente Folha Cofre (FF)", lCompromissosComAutorizPagamentoDiferenteFolhaCofreFF.Count > 0, Nothing, lCompromissosComAutorizPagamentoDiferenteFolhaCofreFF, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAnuladosSemAnulacaoPOC
                ' Runs on this class with the school and year. The label wording switches at 2018.
                Dim lCompromissosAnuladosSemAnulacaoContasPOC = Check_EncargoAnuladosSemAnulacaoContasPOC(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Compromissos anulados sem anulação de contas", "Compromissos Anulados sem Anulação Contas POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAnuladosSemAnulacaoPOC, msg, lCompromissosAnuladosSemAnulacaoContasPOC.Count > 0, Nothing, lCompromissosAnuladosSemAnulacaoContasPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosContasInativas
                ' Uses the date range. The findings go in the fourth slot.
                Dim lMovimentosContasInativas = Check_MovimentosContasInativas(IDEscola, dataInicio, dataFim)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosContasInativas, "Movimentos com contas Inativas", lMovimentosContasInativas.Count > 0, lMovimentosContasInativas, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContaTerceirosReceitas
                ' Runs on this class with the school and year. For 2018 and later the label is
                ' reworded to "Contas a receber e a pagar".
                Dim lContaTerceirosReceitas = Check_ContaTerceirosReceitas(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Contas a receber e a pagar – receita (conta débito/crédito FC)", "Conta Terceiros - Receita (Conta Débito/Crédito FC)")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContaTerceirosReceitas, msg, lContaTerceirosReceitas.Count > 0, Nothing, lContaTerceirosReceitas, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoNaoRegistadas
                ' Uses the date range. The findings go in the fifth slot.
                Dim lFolhasVencimentosNaoRegistadas = Check_FolhasVencimentoNaoRegistadas(IDEscola, dataInicio, dataFim)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoNaoRegistadas, "Folhas de Vencimentos Não Registadas", lFolhasVencimentosNaoRegistadas.Count > 0, Nothing, lFolhasVencimentosNaoRegistadas, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoNaoRegistadasAnalitica
                ' Uses the date range. The result is marked RequerAnalise, and the label switches
                ' between "Gestão" and "Analítica" at 2018.
                Dim lFolhasVencimentosNaoRegistadasAnalitica = Check_FolhasVencimentoNaoRegistadasAnalitica(IDEscola, dataInicio, dataFim)
                Dim msg As String = If(AnoCivil >= 2018, "Folhas de Vencimentos Não Registadas (Gestão)", "Folhas de Vencimentos Não Registadas (Analítica)")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoNaoRegistadasAnalitica, msg, lFolhasVencimentosNaoRegistadasAnalitica.Count > 0, Nothing, lFolhasVencimentosNaoRegistadasAnalitica, Nothing, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhasVencimentosSemAnulacao
                ' Runs on this class with the school and year. The findings go in the fourth slot.
                Dim lMovimentosFolhasVencimentosSemAnulacoes = Check_MovimentosFolhasVencimentosSemAnulacoes(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosFolhasVencimentosSemAnulacao, "Movimentos Folhas vencimentos Sem Anulação", lMovimentosFolhasVencimentosSemAnulacoes.Count > 0, lMovimentosFolhasVencimentosSemAnulacoes, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresFolhasVencMovimentosPOC
                ' Runs on this class with the school and year. The label wording switches at 2018,
                ' and the action is RequerCorrecao.
                Dim ldiferencasValoresFolhasVencimentoPoc = Check_DiferencasValoresFolhasVencimentoPoc(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Diferenças valores folhas vencimentos / Movimentos contas", "Diferenças Valores Folhas Venc. / Registos POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresFolhasVencMovimentosPOC, msg, ldiferencasValoresFolhasVencimentoPoc.Count > 0, Nothing, ldiferencasValoresFolhasVencimentoPoc, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasFolhasVencMovimentosPOC
                ' Same school/year call as the value check above, but marked RequerAnalise. The
                ' labels differ from it only by the "Gestão"/"Analítica" suffix.
                Dim ldiferencasValoresFolhasVencimentoRegistadas = Check_DiferencasValoresFolhasVencimentoRegistadas(IDEscola, AnoCivil)
                Dim msg As String = If(AnoCivil >= 2018, "Diferenças valores folhas vencimentos / Movimentos contas (Gestão)", "Diferenças Valores Folhas Venc. / Registos POC (Analítica)")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasFolhasVencMovimentosPOC, msg, ldiferencasValoresFolhasVencimentoRegistadas.Count > 0, Nothing, ldiferencasValoresFolhasVencimentoRegistadas, Nothing, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoAnulSemAnulAutPagamento
                ' Runs on this class with the school and year. The findings go in the fifth slot.
                Dim lFolhasAnuladasSemAnulacaoAutPag = Check_FolhasAnuladasSemAnulacaoAutPag(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoAnulSemAnulAutPagamento, "Folhas Venc. Anuladas Sem Anulação de Aut. Pagamento", lFolhasAnuladasSemAnulacaoAutPag.Count > 0, Nothing, lFolhasAnuladasSemAnulacaoAutPag, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoPagasSemAutPagamento
                ' Runs only for years before 2018. From 2018 on, this type yields an empty list.
                If AnoCivil < 2018 Then
                    Dim lFolhasVencimentosPagasSemAutPagamento = Check_FolhasVencPagasSemAutPag(IDEscola, AnoCivil)
                    result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.FolhasVencimentoPagasSemAutPagamento, "Folhas Venc. Pagas Sem Autorização de Pagamento", lFolhasVencimentosPagasSemAutPagamento.Count > 0, Nothing, lFolhasVencimentosPagasSemAutPagamento, Nothing, ValidadorTipoAccao.RequerCorrecao))
                End If

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CargaHorariaSemTurmasDisciplinas
                Dim auxiliosService As AuxiliosService = New AuxiliosService
                Dim ht = auxiliosService.CriaTurmasDisciplinasEmFaltaNaCargaHorariaPessoal(AnoCivil, LogUtilizadorIP, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CargaHorariaSemTurmasDisciplinas, "Carga Horária Sem Turmas/Disciplinas", ht.Count > 0, Nothing, Nothing, ht, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CargosInvalidos
                ' Called with the year only. The findings go in the fifth slot.
                Dim lCargosInvalidos = Check_CargosInvalidos(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CargosInvalidos, "Cargos Inválidos S/Centro de custos", lCargosInvalidos.Count > 0, Nothing, lCargosInvalidos, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasSaldosIniciasFinaisExistencias
                ' Delegated to a new ValidacaoServiceNew with UsaASE. The findings go in the fifth
                ' slot.
                Dim ldiferencasSaldosIniciaisFinaisExistências = (New ValidacaoServiceNew).Check_SaldosIniciaisFinaisExistências(IDEscola, AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasSaldosIniciasFinaisExistencias, "Diferença saldos Iniciais/Finais nas Existências", ldiferencasSaldosIniciaisFinaisExistências.Count > 0, Nothing, ldiferencasSaldosIniciaisFinaisExistências, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.BalancoMercadoriasSemAnalitica
                ' Uses the date range. The result is marked RequerAnalise, and the label wording
                ' switches at 2018.
                Dim lBalancosMercadoriasSemAnalitica = Check_BalancosMercadoriasAnalitica(IDEscola, dataInicio, dataFim)
                Dim msg As String = If(AnoCivil >= 2018, "Balanço de mercadoria sem Cont. Gestão Associada/Dif. Valores", "Balanço de mercadoria sem Analítica Associada/Dif. Valores")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.BalancoMercadoriasSemAnalitica, msg, lBalancosMercadoriasSemAnalitica.Count > 0, Nothing, lBalancosMercadoriasSemAnalitica, Nothing, ValidadorTipoAccao.RequerAnalise))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasSaldosIniciasBalancete
                ' Leaves the Select without adding a result for any year after 2016. For example,
                ' AnoCivil 2017 returns an empty list and 2016 runs the check. The check receives
                ' a fixed 1 as passed, along with UsaASE and EndPointCibe.
                If AnoCivil > 2016 Then Exit Select
                Dim ldiferencasSaldosIniciaisBalancete = Check_SaldosIniciaisComBalancete(IDEscola, AnoCivil, 1, UsaASE, EndPointCibe)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasSaldosIniciasBalancete, "Saldos Iniciais, Balancete/Dif. valores ", ldiferencasSaldosIniciaisBalancete.Count > 0, Nothing, ldiferencasSaldosIniciaisBalancete, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresAbatesInventario
                ' Called without IDEscola. It uses MesFinalInventarioValidar and EndPointCibe for
                ' the inventory comparison.
                Dim ldiferencasValoresAbatesInventario = Check_ValoresAbatesInventario(AnoCivil, MesFinalInventarioValidar, EndPointCibe)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresAbatesInventario, "Abate Bens, Inventário/Dif. valores ", ldiferencasValoresAbatesInventario.Count > 0, Nothing, ldiferencasValoresAbatesInventario, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresAquisicaoBens
                ' Same arguments as the write-off check above. The findings go in the fifth slot.
                Dim ldiferencasValoresAquisicaoBens = Check_ValoresAquisicaoBensInventario(AnoCivil, MesFinalInventarioValidar, EndPointCibe)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DiferencasValoresAquisicaoBens, "Aquisição Bens, Inventário/Dif. valores ", ldiferencasValoresAquisicaoBens.Count > 0, Nothing, ldiferencasValoresAquisicaoBens, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ValoresAmortizacoes
                ' Passes a fixed 1 ahead of MesFinalInventarioValidar, so the caller's month value
                ' bounds this check. The label says "Depreciações" from 2018 on.
                Dim lAmortizacoesInventarioContabilidade = ValidaAmortizacoesInventarioContabilidade(AnoCivil, 1, MesFinalInventarioValidar, EndPointCibe)
                Dim msg As String = If(AnoCivil >= 2018, "Depreciações – Meses por gravar / Dif. Valores", "Amortizações - Meses por gravar/Dif. valores")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ValoresAmortizacoes, msg, lAmortizacoesInventarioContabilidade.Count > 0, Nothing, lAmortizacoesInventarioContabilidade, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosInvalidos
                ' Passes the previous year and the requested one. For example, AnoCivil 2020 sends
                ' 2019 and 2020. Only the two years are passed, with no school.
                Dim lLancamentosInvalidos = CheckLancamentosAnaliticaInvalidos(AnoCivil - 1, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.LancamentosInvalidos, "Lançamentos Inválidos", lLancamentosInvalidos.Count > 0, Nothing, lLancamentosInvalidos, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContasPOCExistenciasInvalidasSaldosIniciais
                ' Called with the year only. The findings go in the fifth slot.
                Dim lContasPOCExistenciasInvalidasSaldosIniciais = Check_ContasPOCExistenciasInvalidasSaldosIniciais(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContasPOCExistenciasInvalidasSaldosIniciais, "Lançamentos Inválidos Saldos iniciais (Existências)", lContasPOCExistenciasInvalidasSaldosIniciais.Count > 0, Nothing, lContasPOCExistenciasInvalidasSaldosIniciais, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAnuladosComValores
                ' Runs on this class with the school and year. The findings go in the fifth slot.
                Dim lCompromissosAnuladosComValores = Check_CompromissosAnuladosComValores(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosAnuladosComValores, "Compromissos anulados com valores", lCompromissosAnuladosComValores.Count > 0, Nothing, lCompromissosAnuladosComValores, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.BensComCentroCustosSemClPatrimonial
                ' Uses MesFinalInventarioValidar and EndPointCibe. The label names a "Cl.
                ' Financeira" from 2018 on.
                Dim lBensComCentroCustosSemClassPatrimonial = Check_BensComCentroCustosSemClassPatrimonial(AnoCivil, MesFinalInventarioValidar, EndPointCibe)
                Dim msg As String = If(AnoCivil >= 2018, "Bens centro de custos /Cl. Financeira", "Bens Centro de custos/Cl. Patrimonial")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.BensComCentroCustosSemClPatrimonial, msg, lBensComCentroCustosSemClassPatrimonial.Count > 0, Nothing, lBensComCentroCustosSemClassPatrimonial, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContasAnaliticaInvalidas
                Dim lContasInvalidasAnalitica = Check_ContasInvalidasAnalitica(IDEscola, dataInicio, dataFim, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA, True)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ContasAnaliticaInvalidas, "Contas de analitica inválidas", lContasInvalidasAnalitica.Count > 0, lContasInvalidasAnalitica, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosAnaliticaSemRegistosAssociados
                ' Delegated to a new ValidacaoServiceNew with the school and year. The findings go
                ' in the fifth slot.
                Dim lAnaliticaSemRegistosAssociados = (New ValidacaoServiceNew).Check_AnaliticaSemRegistosAssociados(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.MovimentosAnaliticaSemRegistosAssociados, "Movimentos de analítica sem registos associados", lAnaliticaSemRegistosAssociados.Count > 0, Nothing, lAnaliticaSemRegistosAssociados, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.AnoEconomicoForaIntervaloDatasLancPOC
                ' Called with the year only. The findings go in the fifth slot.
                Dim lAnoEconomicoForaIntervaloDatas = Check_AnoEconomicoForaIntervaloDatas_LancPOC(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.AnoEconomicoForaIntervaloDatasLancPOC, "Ano Economico Fora do Intervalo de Datas", lAnoEconomicoForaIntervaloDatas.Count > 0, Nothing, lAnoEconomicoForaIntervaloDatas, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ValorAquisicaoComPOC
                ' Called with the year and EndPointCibe, without IDEscola. The label wording
                ' switches at 2018.
                Dim lValorAquisicaoComPOC = Check_ValorAquisicaoComPOC(AnoCivil, EndPointCibe)
                Dim msg As String = If(AnoCivil >= 2018, "Total aquisição/Total movimentos", "Total Aquisição/Total Mov.POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ValorAquisicaoComPOC, msg, lValorAquisicaoComPOC.Count > 0, Nothing, lValorAquisicaoComPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.DifsValorAmortizacoesInvContabilidade
                ' Passes a fixed 1 and 12 where ValoresAmortizacoes passes 1 and
                ' MesFinalInventarioValidar. This check therefore ignores the caller's month
                ' value.
                Dim lValorAmortizacoesInv_ComContabilidade = Check_ValorAmortizacoesInv_ComContabilidade(AnoCivil, 1, 12, EndPointCibe)
                Dim msg As String = If(AnoCivil >= 2018, "Difs. Depreciações. Inventário / Contabilidade", "Difs. Amort. Inventário/Contabilidade")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.DifsValorAmortizacoesInvContabilidade, msg, lValorAmortizacoesInv_ComContabilidade.Count > 0, Nothing, lValorAmortizacoesInv_ComContabilidade, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.SemContaGerenciaCriada
                ' The other ApenasAlerta result. A missing conta de gerência is flagged but not
                ' marked for correction.
                Dim lContaGerenciaNaoCriada = (New ValidacaoServiceNew).Check_ContaGerenciaNaoCriada(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.SemContaGerenciaCriada, "Sem Conta de Gerência Criada", lContaGerenciaNaoCriada.Count > 0, Nothing, lContaGerenciaNaoCriada, Nothing, ValidadorTipoAccao.ApenasAlerta))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.NumlancDataInvalida
                ' Delegated to a new ValidacaoServiceNew with the school and year. The findings go
                ' in the fifth slot.
                Dim lNumlanc_DataInvalida = (New ValidacaoServiceNew).Check_Numlanc_DataInvalida(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.NumlancDataInvalida, "Nº Lançamento com data inválida", lNumlanc_DataInvalida.Count > 0, Nothing, lNumlanc_DataInvalida, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RecalcularAnaliticaBalancete
                ' Called with the year only. The label is the only one in upper case.
                Dim lPrecisaRecalcularAnaliticaBalancete = Check_PrecisaRecalcularAnaliticaBalancete(AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RecalcularAnaliticaBalancete, "ANALITICA DO BALANCETE POR RECALCULAR", lPrecisaRecalcularAnaliticaBalancete.Count > 0, Nothing, lPrecisaRecalcularAnaliticaBalancete, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemRDFMovimentaramContasRDF
                ' Delegated to a new ValidacaoServiceNew with the school and year. The findings go
                ' in the fourth slot.
                Dim lCompromissosSemRDF_MovimentaramContasRDF = (New ValidacaoServiceNew).Check_CompromissosSemRDF_MovimentaramContasRDF(IDEscola, AnoCivil)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.CompromissosSemRDFMovimentaramContasRDF, "Compromissos S/RDF que movimentaram contas RDF", lCompromissosSemRDF_MovimentaramContasRDF.Count > 0, lCompromissosSemRDF_MovimentaramContasRDF, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacoesNecessCabimentadasSemNumCabimento
                ' Passes AnoCivil and UsaASE but not IDEscola.
                Dim lRelacoesNecessCabimentadasSemNumCabimento = (New ValidacaoServiceNew).Check_RelacoesNecessCabimentadasSemNumCabimento(AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacoesNecessCabimentadasSemNumCabimento, "Rel. Nec. Cabimentadas sem Nº de cabimento", lRelacoesNecessCabimentadasSemNumCabimento.Count > 0, Nothing, lRelacoesNecessCabimentadasSemNumCabimento, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecContaDiferenteLancamentosPOC
                ' Uses the cached _DcContas. The label is chosen by year, and the findings go in
                ' the fourth slot.
                Dim lRelacoesNecessDifContas = (New ValidacaoServiceNew).Check_RelacaoNecContasDiferenteLancamentosPOC(IDEscola, AnoCivil, UsaASE, _DcContas)
                Dim msg As String = If(AnoCivil >= 2018, "Rel. Nec. Conta diferente dos movimentos", "Rel. Nec. Conta Diferente dos Lançamentos POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelacaoNecContaDiferenteLancamentosPOC, msg, lRelacoesNecessDifContas.Count > 0, lRelacoesNecessDifContas, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.ClEconomicasInativasOuNaoAtribuidasRelNecessidades
                ' Passes the year and UsaASE only. The findings go in the fifth slot.
                Dim lRelacoesNecessClEconomicasInativasNaoAtribuidas = (New ValidacaoServiceNew).Check_ClEconomicasInativasOuNaoAtribuidas_RelNecessidades(AnoCivil, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.ClEconomicasInativasOuNaoAtribuidasRelNecessidades, "Cl. Economicas Inativas /Não Atribuidas à Rel. Necessidades", lRelacoesNecessClEconomicasInativasNaoAtribuidas.Count > 0, Nothing, lRelacoesNecessClEconomicasInativasNaoAtribuidas, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecComProdutosAutorizadosSemDataAutorizacao
                ' The argument order here is AnoCivil before IDEscola, the reverse of most checks.
                ' Both are Integer, so swapping them would still compile.
                Dim lRelacoesNecComProdutosAutorizadosSemDataAutorizacao = (New ValidacaoServiceNew).Check_RelNecComProdutosAutorizadosSemDataAutorizacao(AnoCivil, IDEscola, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecComProdutosAutorizadosSemDataAutorizacao, "Rel. Nec. com produtos Autorizados S/Data Autorizacao", lRelacoesNecComProdutosAutorizadosSemDataAutorizacao.Count > 0, Nothing, lRelacoesNecComProdutosAutorizadosSemDataAutorizacao, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecComMovimentosSemDataAutorizacao
                ' Same reversed AnoCivil/IDEscola order as the check above.
                Dim lRelacoesNecComMovimentosSemDataAutorizacao = (New ValidacaoServiceNew).Check_RelNecComMovimentosSemDataAutorizacao(AnoCivil, IDEscola, UsaASE)
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.RelNecComMovimentosSemDataAutorizacao, "Rel. Nec. com movimentos S/Data Autorizacao", lRelacoesNecComMovimentosSemDataAutorizacao.Count > 0, Nothing, lRelacoesNecComMovimentosSemDataAutorizacao, Nothing, ValidadorTipoAccao.RequerCorrecao))

            Case ContabilidadeDAL.DALDTOs.TipoErroValidacao.TotalCompromissoDiferenteDoTotalPOC
                ' Uses the reversed AnoCivil/IDEscola order. Like CompromissosSemContaFornecedor,
                ' it also receives the instance's two _hashPkEncargosTransitados fields.
                Dim lCompromissosTotalDiferenteTotalPOC = (New ValidacaoServiceNew).Check_ValoresDoCompromissoDiferenteDoPOC(AnoCivil, IDEscola, UsaASE, Me._hashPkEncargosTransitados, Me._hashPkEncargosTransitadosASE)
                Dim msg As String = If(AnoCivil >= 2018, "Total do compromisso diferente do total dos movimentos", "Total do compromisso diferente do total POC")
                result.Add(New DTOValidadorPOC(ContabilidadeDAL.DALDTOs.TipoErroValidacao.TotalCompromissoDiferenteDoTotalPOC, msg, lCompromissosTotalDiferenteTotalPOC.Count > 0, Nothing, lCompromissosTotalDiferenteTotalPOC, Nothing, ValidadorTipoAccao.RequerCorrecao))


        End Select

        ' Holds at most one element, the DTO for the requested type, or none if that type was not
        ' run.
        Return result
    End Function
End Class
End Namespace
