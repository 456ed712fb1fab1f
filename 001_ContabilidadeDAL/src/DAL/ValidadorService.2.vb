Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ValidadorService

    ''' <summary>
    ''' Runs only the one check named by TipoErroValidacao for the school IDEscola and the year
    ''' AnoCivil. The result holds no entry when no case matches or a year or user gate skips the
    ''' check, one entry normally, and two for EncargosSemRelacaoNecessidades. The method is not
    ''' read-only, because it deletes payment dates before any check runs.
    ''' </summary>
    Public Function RunValidadorContabilidadeV2(IDEscola As Integer, AnoCivil As Integer, LogUtilizadorIP As String, UsaSase As Boolean, UtilizadorINOVAR As Boolean, TipoErroValidacao As TipoErroValidacao) As List(Of DTOValidadorGeral)
        ' The list is only appended to. An empty result means no check produced a finding, not
        ' that a check passed; a passed check still adds an entry with Tem_Erro False.
        Dim lstValidadorGeral As New List(Of DTOValidadorGeral)


        'Apaga sempre as datas de pagamento das rubricas das requisições sem valor
        DeleteDataPagamentoRubricasRequisicaoSemValor(IDEscola, AnoCivil)

        ' The deletion of payment dates on fund-request lines without value, just above, runs on
        ' every call before this Select. Every check therefore reads data after that deletion, and
        ' the deletion takes effect even when the chosen check is gated off. There is no Case
        ' Else, so a TipoErroValidacao value not listed here changes data through that deletion
        ' and still returns an empty list.
        Select Case TipoErroValidacao
            ' Every case follows one pattern. The check's list goes into the
            ' DTOValidadorContabilidade slot that matches its element type: first
            ' DTOValidadorDadosGerais, second DTOValidadorBalanceteFolhaCofre, third
            ' DTOMovRecBank, fourth DTOValidadorBalanceteColunasCaixa, fifth
            ' DTOValidadorDifValorEncargosFolhaCofre, sixth DTOValidadorDifGuiaRepSaldos. The
            ' other slots stay Nothing, and Tem_Erro is Count > 0. The finding is added even when
            ' the list is empty, so callers must read Tem_Erro rather than treat any entry as an
            ' error. Each check must return a list, even an empty one, because .Count on Nothing
            ' throws a NullReferenceException.
            Case TipoErroValidacao.FornecedorComDatasCertidaoInvalida
                'Fornecedores com datas de validade de certidões expiradas
                Dim lstDataInvalidaCertidaoFornecedor As List(Of DTOValidadorDadosGerais) = Check_CertidoesFornecedores(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DataInvalidaCertidaoFornecedor = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.FornecedorComDatasCertidaoInvalida, "Fornecedores com Certidões Inválidas", lstDataInvalidaCertidaoFornecedor.Count > 0, lstDataInvalidaCertidaoFornecedor, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DataInvalidaCertidaoFornecedor.Descricao_Erro, RegistoValidador_DataInvalidaCertidaoFornecedor.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.ApenasAlerta, RegistoValidador_DataInvalidaCertidaoFornecedor, "É apenas um alerta porque tem fornecedores que não tem a certidão das finanças e da segurança social atualizada. No separador » Gestão Stocks » Entidades terá a possibilidade de preencher esses dados"))
            Case TipoErroValidacao.OrcamentosComFaltaDeBlocos
                'Orçamentos Com Falta De Blocos N/ Preenchidos
                Dim lstOrcamentosComFaltaBlocos As List(Of DTOValidadorDadosGerais) = Check_OrcamentosComFaltaBlocos(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_OrcamentosComFaltaBlocos = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.OrcamentosComFaltaDeBlocos, "Orçamentos C/ Classificações N/ Atualizadas", lstOrcamentosComFaltaBlocos.Count > 0, lstOrcamentosComFaltaBlocos, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_OrcamentosComFaltaBlocos.Descricao_Erro, RegistoValidador_OrcamentosComFaltaBlocos.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_OrcamentosComFaltaBlocos, "Deve aceder a Movimentos » Orçamento » Despesa e clicar no botão R")) 'Orçamentos Com Falta De Blocos N/ Preenchidos
            ' The result is DTOValidadorBalanceteFolhaCofre, so the list goes into the second
            ' slot. The check depends on UsaSase.
            Case TipoErroValidacao.DiferencasSaldosIniciais
                'Diferenças Saldos Iniciais
                Dim lstDiferencasSaldosIniciais As List(Of DTOValidadorBalanceteFolhaCofre) = Check_DiferencasSaldosIniciais(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DiferencasSaldosIniciais = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasSaldosIniciais, "Diferença Saldos Iniciais", lstDiferencasSaldosIniciais.Count > 0, Nothing, lstDiferencasSaldosIniciais, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DiferencasSaldosIniciais.Descricao_Erro, RegistoValidador_DiferencasSaldosIniciais.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DiferencasSaldosIniciais, "Deve conferir se o saldo final da folha de cofre do ano anterior, corresponde ao saldo inicial em Diversos » Ano Económico")) 'Diferenças Saldos Iniciais
            ' This uses the same element type and slot as the previous case, but a different
            ' TipoErroValidacaoContabilidade value. The local name lstDiferencasSaldosIniciais is
            ' reused here and does not clash, because each Case block has its own scope.
            Case TipoErroValidacao.DiferencasSaldoInicialBalancete
                'Diferença no saldo inicial do balancete a 1 de janeiro
                Dim lstDiferencasSaldosIniciais As List(Of DTOValidadorBalanceteFolhaCofre) = Check_DiferencasSaldoInicialBalancete(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifSaldosInicBalancete = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasSaldoInicialBalancete, "Diferença Saldo Inicial Balancete", lstDiferencasSaldosIniciais.Count > 0, Nothing, lstDiferencasSaldosIniciais, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifSaldosInicBalancete.Descricao_Erro, RegistoValidador_DifSaldosInicBalancete.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DifSaldosInicBalancete, "Deve comparar o saldo inicial do balancete com o saldo do separador Ano Económico"))
            ' The check returns DTOMovRecBank, so the list goes into the third slot, the same slot
            ' the bank-reconciliation case uses.
            Case TipoErroValidacao.NumeracaoDuplicadaFolhaCofre
                'Numeração duplicada do número de folha do cofre
                Dim lstNumeracaoDuplicadaFolhaCofre As List(Of DTOMovRecBank) = Check_NumercaoDuplicadaFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_NumeracaoDuplicadaFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.NumeracaoDuplicadaFolhaCofre, "Numeração duplicada na folha de cofre", lstNumeracaoDuplicadaFolhaCofre.Count > 0, Nothing, Nothing, lstNumeracaoDuplicadaFolhaCofre, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_NumeracaoDuplicadaFolhaCofre.Descricao_Erro, RegistoValidador_NumeracaoDuplicadaFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_NumeracaoDuplicadaFolhaCofre, "Deve corrigir a folha de cofre"))
            ' The trailing True is a fixed literal, not taken from any parameter of this method,
            ' and only this call to Check_BalanceteFolhaCofre passes it.
            Case TipoErroValidacao.DiferencaBalanceteFolhaCofre
                'Diferença de valores no balancete com a folha de cofre
                Dim lstDifBalanceteFolhaCofre As List(Of DTOValidadorBalanceteFolhaCofre) = Check_BalanceteFolhaCofre(IDEscola, AnoCivil, UsaSase, True)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifBalanceteFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaBalanceteFolhaCofre, "Diferença Saldos entre Balancete e Folha Cofre", lstDifBalanceteFolhaCofre.Count > 0, Nothing, lstDifBalanceteFolhaCofre, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifBalanceteFolhaCofre.Descricao_Erro, RegistoValidador_DifBalanceteFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DifBalanceteFolhaCofre, "À partida basta recalcular os balancetes para que esta diferença desapareça. Se tiver diferenças nas guias de Pessoal gera diferenças entre o balancete e a folha de cofre")) 'Diferença de valores no balancete com a folha de cofre
            ' The third argument is the fixed literal 0, not a value derived from the parameters.
            Case TipoErroValidacao.DiferencasRubricasBalancetes
                'Diferença Rubricas Balancete Disponível
                Dim lstDiferencasRubricasBalancete As List(Of DTOValidadorBalanceteFolhaCofre) = Check_DiferencasRubricasBalancete(IDEscola, AnoCivil, 0, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifRubricasBalancete = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasRubricasBalancetes, "Diferença entre Rubricas dos Balancetes", lstDiferencasRubricasBalancete.Count > 0, Nothing, lstDiferencasRubricasBalancete, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifRubricasBalancete.Descricao_Erro, RegistoValidador_DifRubricasBalancete.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DifRubricasBalancete, "O balancete necessita de ser recalculado e gravado")) 'Diferença Rubricas Balancete Disponível
            ' This is the only check whose list goes into the fourth slot, because it returns
            ' DTOValidadorBalanceteColunasCaixa.
            Case TipoErroValidacao.DiferencasBalancetesColunasCaixa
                'Diferença A e B por ano civil
                Dim lstDiferencasBalanceteColunaCaixa As List(Of DTOValidadorBalanceteColunasCaixa) = Check_DiferencasBalanceteColunaCaixa(IDEscola, AnoCivil, 0, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifBalanceteColunaCaixa = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasBalancetesColunasCaixa, "Diferença entre Colunas 3/4 e Balancetes", lstDiferencasBalanceteColunaCaixa.Count > 0, Nothing, Nothing, Nothing, lstDiferencasBalanceteColunaCaixa, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifBalanceteColunaCaixa.Descricao_Erro, RegistoValidador_DifBalanceteColunaCaixa.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DifBalanceteColunaCaixa, "O balancete necessita de ser recalculado e gravado"))
            ' The check returns DTOValidadorDifGuiaRepSaldos, so the list goes into the sixth
            ' slot, the same slot the reposição de saldos check below uses.
            Case TipoErroValidacao.DiferencasGuiasTotalParcial
                'Diferença Guias (Somatório dos valores)
                Dim lstDiferencasGuiasTotalParcial As List(Of DTOValidadorDifGuiaRepSaldos) = Check_DiferencasGuiasTotal_Parcial(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DiferencasGuiasTotalParcial = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasGuiasReposicaoSaldos, "Diferença Guias (Somatório dos valores)", lstDiferencasGuiasTotalParcial.Count > 0, Nothing, Nothing, Nothing, Nothing, Nothing, lstDiferencasGuiasTotalParcial)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DiferencasGuiasTotalParcial.Descricao_Erro, RegistoValidador_DiferencasGuiasTotalParcial.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DiferencasGuiasTotalParcial, "Deve verificar se o valor da guia corresponde ao somatório das respetivas linhas das rubricas"))
            ' The check runs when AnoCivil < 2025 or the user is not INOVAR. For example, 2024
            ' with INOVAR runs it, 2025 with INOVAR skips it, and 2026 without INOVAR runs it. A
            ' skipped check adds no entry at all, not an entry with Tem_Erro False.
            Case TipoErroValidacao.DiferencasGuiasReposicaoSaldos
                '2025 muda as guias iva 
                If AnoCivil < 2025 OrElse Not UtilizadorINOVAR Then
                    'Diferença Guias de Reposição de Saldos
                    Dim lstDiferencasGuiasReposicaoSaldos As List(Of DTOValidadorDifGuiaRepSaldos) = Check_DiferencasGuiasReposicaoSaldos(IDEscola, AnoCivil, UsaSase)
                    'Se existir regista o erro no DTO
                    Dim RegistoValidador_DiferencasGuiasReposicaoSaldos = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasGuiasReposicaoSaldos, "Diferença Guias Reposição de Saldos", lstDiferencasGuiasReposicaoSaldos.Count > 0, Nothing, Nothing, Nothing, Nothing, Nothing, lstDiferencasGuiasReposicaoSaldos)
                    'Acrescenta à listagem de erros
                    lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DiferencasGuiasReposicaoSaldos.Descricao_Erro, RegistoValidador_DiferencasGuiasReposicaoSaldos.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DiferencasGuiasReposicaoSaldos, "Deve verificar se o valor entregue por guia de reposição de saldos coincide com o saldo inicial do balancete. Deverá verificar o valor por fonte de financiamento e corrigir a situação incorreta"))
                End If
            ' The same pair of literals, 1 and 12, is passed to all three payroll checks: folhas
            ' de vencimento, guias and descontos. Change them together.
            Case TipoErroValidacao.DiferencaFolhasVencimentos
                'Diferença Folhas de Vencimento/Encargos e Pagamento de Remunerações
                Dim lstDiferencasFolhasVencimentos As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencasFolhasVencimentos(IDEscola, AnoCivil, 1, 12)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifFolhasVencimentos = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaFolhasVencimentos, "Diferença entre Folhas Vencimento e Folha Cofre", lstDiferencasFolhasVencimentos.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDiferencasFolhasVencimentos, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifFolhasVencimentos.Descricao_Erro, RegistoValidador_DifFolhasVencimentos.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifFolhasVencimentos, "Verifique se o valor que está registado no Inovar Pessoal coincide com o valor da folha de cofre e caso não coincida volte a pagar as folhas de vencimento"))
            ' The action level is ApenasAlerta, so this finding is informational, like the
            ' certificate check and the unpaid guias/folhas check.
            Case TipoErroValidacao.DiferencasFolhasVencRecalculado
                'Diferença no cálculo das folhas de vencimento
                Dim lstDiferencasFolhasVencRecalculado As List(Of DTOValidadorBalanceteFolhaCofre) = Check_DiferencasFolhasVencimentosRecalculado(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifFolhasVencRecalculado = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasFolhasVencRecalculado, "Diferença Folhas Vencimento Recalculadas", lstDiferencasFolhasVencRecalculado.Count > 0, Nothing, lstDiferencasFolhasVencRecalculado, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifFolhasVencRecalculado.Descricao_Erro, RegistoValidador_DifFolhasVencRecalculado.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.ApenasAlerta, RegistoValidador_DifFolhasVencRecalculado, "É apenas um alerta, mostra que existem folhas de vencimento que têm informação diferente dos valores registados nos vencimentos"))
            ' No advice string is passed, so the shorter DTOValidadorGeral overload is used. The
            ' same happens in several other RequerCorrecao cases and in the bank-reconciliation
            ' case.
            Case TipoErroValidacao.DiferencaGuiasFolhaCofre
                'Diferença Guias/Folha de Cofre
                Dim lstDiferencasGuiasFolhaCofre As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencasGuiasFolhaCofre(IDEscola, AnoCivil, 1, 12)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifGuiasFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaGuiasFolhaCofre, "Diferença entre Guias e Folha Cofre", lstDiferencasGuiasFolhaCofre.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDiferencasGuiasFolhaCofre, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifGuiasFolhaCofre.Descricao_Erro, RegistoValidador_DifGuiasFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifGuiasFolhaCofre))
            ' The check returns DTOValidadorBalanceteFolhaCofre, so the list goes into the second
            ' slot even though it compares fund requests. The finding has no advice string.
            Case TipoErroValidacao.DiferencasRequisicaoFundosFolhaCofre
                'Diferenças entre Requisição de Fundos e Folha Cofre
                Dim lstDiferencasRequisicaoFundosFolhaCofre As List(Of DTOValidadorBalanceteFolhaCofre) = Check_DiferencasRequisicaoFundosFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifRequisicaoFundosFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasRequisicaoFundosFolhaCofre, "Diferença entre Requisição de Fundos e Folha Cofre", lstDiferencasRequisicaoFundosFolhaCofre.Count > 0, Nothing, lstDiferencasRequisicaoFundosFolhaCofre, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifRequisicaoFundosFolhaCofre.Descricao_Erro, RegistoValidador_DifRequisicaoFundosFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifRequisicaoFundosFolhaCofre))
            ' This check takes the same 1 and 12 pair as the other two payroll checks, and its
            ' list goes into the fifth slot.
            Case TipoErroValidacao.DiferencasDescontosVencimentos
                'Diferença Descontos de Vencimentos/Guias e Pagamento de Remunerações
                Dim lstDiferencasDescontosVencimentos As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencasDescontosVencimentos(IDEscola, AnoCivil, 1, 12)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifDescontosVencimentos = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencasDescontosVencimentos, "Diferença nos Descontos de Vencimentos/Guias", lstDiferencasDescontosVencimentos.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDiferencasDescontosVencimentos, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifDescontosVencimentos.Descricao_Erro, RegistoValidador_DifDescontosVencimentos.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifDescontosVencimentos, "Deve verificar se não existem diferenças entre as guias criadas na aplicação Inovar Pessoal e os descontos efetuados nas folhas. No separador das guias deve verificar se não existem diferenças"))
            ' The check runs only when UsaSase is True and AnoCivil >= 2017. For 2016, or for any
            ' year without SASE, nothing is added. The check is called on a new SaseService
            ' instance, not on this class.
            Case TipoErroValidacao.EncargosSaseNaoContabilidade
                '>=2017
                If UsaSase AndAlso AnoCivil >= 2017 Then
                    'Compromissos associados ao SASE com algum registo inválido
                    Dim lstEncargosSaseInvalidos As List(Of DTOValidadorDadosGerais) = (New SaseService).Check_EncargosAseNaoContabilidade(IDEscola, AnoCivil)
                    'Se existir regista o erro no DTO
                    Dim RegistoValidador_CompromissosSaseInvalidos = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSaseNaoContabilidade, "Compromissos SASE com Incongruências", lstEncargosSaseInvalidos.Count > 0, lstEncargosSaseInvalidos, Nothing, Nothing, Nothing, Nothing, Nothing)
                    'Acrescenta à listagem de erros
                    lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_CompromissosSaseInvalidos.Descricao_Erro, RegistoValidador_CompromissosSaseInvalidos.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_CompromissosSaseInvalidos))
                End If
            Case TipoErroValidacao.EncargosSemFolio
                'Encargos sem Fólio associado
                Dim lstEncargosSemFolio As List(Of DTOValidadorDadosGerais) = Check_EncargosSemFolio(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncargosSemFolio = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemFolio, "Compromissos sem Fólio associado", lstEncargosSemFolio.Count > 0, lstEncargosSemFolio, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncargosSemFolio.Descricao_Erro, RegistoValidador_EncargosSemFolio.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncargosSemFolio, "É necessário associar o fólio ao compromisso"))
            Case TipoErroValidacao.EncargosSemClassificacao
                'Encargos sem classificação económica associada
                Dim lstEncargosSemClassifEcon As List(Of DTOValidadorDadosGerais) = Check_EncargosSemClassificacaoEcon(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncargosSemClassifEcon = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemClassificacao, "Compromissos sem Classificação Económica associada", lstEncargosSemClassifEcon.Count > 0, lstEncargosSemClassifEcon, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncargosSemClassifEcon.Descricao_Erro, RegistoValidador_EncargosSemClassifEcon.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncargosSemClassifEcon, "É necessário que o compromisso tenha classificação económica. Se não tiver terá de ser eliminado e registado novamente"))
            ' This is the only case that adds two findings, both under the same TipoErroValidacao
            ' and the same TipoErroValidacaoContabilidade.EncargosSemRelacaoNecessidades. The
            ' first lists commitments with no needs list; the second lists commitments whose needs
            ' list has a fólio or classification that does not match. Both checks always run,
            ' independent of each other, so code that keys findings by type must allow two entries
            ' for this request.
            Case TipoErroValidacao.EncargosSemRelacaoNecessidades
                'Encargos sem relação de necessidades associada
                Dim lstEncSemRelNec As List(Of DTOValidadorDadosGerais) = Check_EncargosSemRelacaoNecessidades(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncSemRelNec = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemRelacaoNecessidades, "Compromissos sem Relação de Necessidades associada", lstEncSemRelNec.Count > 0, lstEncSemRelNec, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncSemRelNec.Descricao_Erro, RegistoValidador_EncSemRelNec.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncSemRelNec, "Deve elaborar a RN e associar ao compromisso"))
                'Encargos com relação de necessidades com fólio/classificação inválidas face ao associado
                Dim lstEncRelNecFFAtivClassifInvalidas As List(Of DTOValidadorDadosGerais) = Check_EncargosRelNecFFAtivClassifInvalidas(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncRelNecFFAtivClassifInvalidas = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosSemRelacaoNecessidades, "Compromissos com Rel. Nec. (Fólio/Classificação inválidas)", lstEncRelNecFFAtivClassifInvalidas.Count > 0, lstEncRelNecFFAtivClassifInvalidas, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncRelNecFFAtivClassifInvalidas.Descricao_Erro, RegistoValidador_EncRelNecFFAtivClassifInvalidas.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncRelNecFFAtivClassifInvalidas, "Deve comparar o fólio e a classificação económica do compromisso com a RN no caso de não estar igual terá de corrigir"))
            ' This is the only check that receives LogUtilizadorIP; every other case ignores that
            ' parameter.
            Case TipoErroValidacao.EncargosPagosSemFolhaCofre
                'Encargos pagos sem registo na folha de cofre
                Dim lstEncargosPagosSemFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_EncargosPagosSemFolhaCofre(IDEscola, AnoCivil, LogUtilizadorIP)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncargosPagosSemFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosPagosSemFolhaCofre, "Compromissos Pagos Sem Registo Folha Cofre", lstEncargosPagosSemFolhaCofre.Count > 0, lstEncargosPagosSemFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncargosPagosSemFolhaCofre.Descricao_Erro, RegistoValidador_EncargosPagosSemFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncargosPagosSemFolhaCofre, "É necessário verificar se os compromissos têm data de pagamento e não estão registados na folha de cofre"))
            Case TipoErroValidacao.EncargosNaoPagosComFolhaCofre
                'Encargos não pagos com registo na folha de cofre
                Dim lstEncargosNaoPagosComFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_EncargosNaoPagosComFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncargosNaoPagosComFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosNaoPagosComFolhaCofre, "Compromissos Sem Pagamento Com Registo Folha Cofre", lstEncargosNaoPagosComFolhaCofre.Count > 0, lstEncargosNaoPagosComFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncargosNaoPagosComFolhaCofre.Descricao_Erro, RegistoValidador_EncargosNaoPagosComFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncargosNaoPagosComFolhaCofre))
            ' As with the balancete checks, the third argument is the fixed literal 0, and UsaSase
            ' is passed through unchanged.
            Case TipoErroValidacao.EncargosNaoExistentesComFolhaCofre
                'Encargos com registo na folha de cofre mas não existem movimentos contabilísticos
                Dim lstEncNaoExisComRegFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_EncargosNaoExistentesComRegistoFolhaCofre(IDEscola, AnoCivil, 0, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncNaoExisComRegFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosNaoExistentesComFolhaCofre, "Compromissos N/ Existentes Com Registo Folha Cofre", lstEncNaoExisComRegFolhaCofre.Count > 0, lstEncNaoExisComRegFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncNaoExisComRegFolhaCofre.Descricao_Erro, RegistoValidador_EncNaoExisComRegFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_EncNaoExisComRegFolhaCofre, "Deve verificar se existem movimentos de contas nos compromissos listados")) 'Encargos com registo na folha de cofre mas não existem movimentos contabilísticos
            ' The action level is RequerAnalise, not RequerCorrecao, and the list goes into the
            ' first slot.
            Case TipoErroValidacao.EncargosDuplicadosFolhaCofre
                'Encargos com duplicação na folha de cofre
                Dim lstEncDupFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_EncargosDuplicadosFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_EncDupFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.EncargosDuplicadosFolhaCofre, "Compromissos Duplicados na Folha Cofre", lstEncDupFolhaCofre.Count > 0, lstEncDupFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_EncDupFolhaCofre.Descricao_Erro, RegistoValidador_EncDupFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_EncDupFolhaCofre, "Neste caso o aviso é um alerta que o nrº de RDF está em duplicado"))
            ' The check returns DTOValidadorDifValorEncargosFolhaCofre, so the list goes into the
            ' fifth slot, and the finding has no advice string.
            Case TipoErroValidacao.DiferencaValorEncargosFolhaCofre
                'Encargos na Folha de Cofre com valor diferente do Compromisso
                Dim lstDifValorEncargosFolhaCofre As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencaValorEncargosFolhaCofre(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifValorEncargosFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaValorEncargosFolhaCofre, "Compromissos Com Valor Diferente na Folha Cofre", lstDifValorEncargosFolhaCofre.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDifValorEncargosFolhaCofre, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifValorEncargosFolhaCofre.Descricao_Erro, RegistoValidador_DifValorEncargosFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifValorEncargosFolhaCofre))
            ' The argument order differs from the other checks: UsaSase comes first, then IDEscola
            ' and AnoCivil, and the last argument is the negation of UtilizadorINOVAR. Keep both
            ' the order and the Not when editing this call.
            Case TipoErroValidacao.DiferencaTotalRelNecTotalCompromisso
                'Diferença Total Relação Necessidades/Total Compromisso
                Dim lstDiferencasEntreTotalIvaRelacaoNecEncargo As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencasEntreTotalIvaRelacaoNecEncargo(UsaSase, IDEscola, AnoCivil, Not UtilizadorINOVAR)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifEntreTotalIvaRelacaoNecEncargo = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaTotalRelNecTotalCompromisso, "Diferença Valor Total Relação Necessidades e Valor Total Compromisso", lstDiferencasEntreTotalIvaRelacaoNecEncargo.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDiferencasEntreTotalIvaRelacaoNecEncargo, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifEntreTotalIvaRelacaoNecEncargo.Descricao_Erro, RegistoValidador_DifEntreTotalIvaRelacaoNecEncargo.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_DifEntreTotalIvaRelacaoNecEncargo, "Deve comparar o total do RDF com os movimentos de contas da RN, não funciona no caso de ter um RDF com várias RN's")) 'Diferença Total Relação Necessidades/Total Compromisso
            ' This is built the same way as the previous case: fifth slot, RequerCorrecao, no
            ' advice string.
            Case TipoErroValidacao.DiferencaColCaixaEncargosFolhaCofre
                'Encargos na Folha de Cofre com valor diferente da Coluna Caixa
                Dim lstDifColCaixaEncargosFolhaCofre As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_DiferencaColCaixaEncargosFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifColCaixaEncargosFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaColCaixaEncargosFolhaCofre, "Diferenças Coluna Caixa entre Compromissos e Folha Cofre", lstDifColCaixaEncargosFolhaCofre.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDifColCaixaEncargosFolhaCofre, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifColCaixaEncargosFolhaCofre.Descricao_Erro, RegistoValidador_DifColCaixaEncargosFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifColCaixaEncargosFolhaCofre))
            Case TipoErroValidacao.RelacaoNecessidadesValorFinalZero
                'Produtos da relação de necessidades com valor final 0
                Dim lstRelNecValorFinalZero As List(Of DTOValidadorDadosGerais) = Check_RelNecValorFinalZero(IDEscola, AnoCivil, UsaSase)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_RelNecValorFinalZero = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.RelacaoNecessidadesValorFinalZero, "Produtos da relação de necessidades com valor final 0", lstRelNecValorFinalZero.Count > 0, lstRelNecValorFinalZero, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_RelNecValorFinalZero.Descricao_Erro, RegistoValidador_RelNecValorFinalZero.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_RelNecValorFinalZero, "Deve conferir se o total da relação de necessidades corresponde ao valor total dos movimentos de contas. Deverá confirmar, em todas as linhas do produto, se a quantidade vezes o valor unitário do produto é '0'"))
            ' The check returns DTOMovRecBank, so the list goes into the third slot. The level is
            ' RequerAnalise, and the finding has no advice string.
            Case TipoErroValidacao.ReconciliacaoBancariaDatasErradas
                'Reconciliações bancárias com datas inválidas
                Dim lstReconciliacaoBancariaDatasErradas As List(Of DTOMovRecBank) = Check_ReconciliacaoBancariaDatasErradas(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_ReconciliacaoBancariaDatasErradas = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.ReconciliacaoBancariaDatasErradas, "Reconciliações Bancárias com Datas Inválidas", lstReconciliacaoBancariaDatasErradas.Count > 0, Nothing, Nothing, lstReconciliacaoBancariaDatasErradas, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_ReconciliacaoBancariaDatasErradas.Descricao_Erro, RegistoValidador_ReconciliacaoBancariaDatasErradas.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerAnalise, RegistoValidador_ReconciliacaoBancariaDatasErradas))
            ' The check returns DTOValidadorDadosGerais, so the list goes into the first slot, and
            ' the finding has no advice string.
            Case TipoErroValidacao.DiferencaRequisicaoGuiasAssociadas
                'Requisições de Fundos com Diferença entre Total e Guias Associadas
                Dim lstDifRequisicaoGuiasAssociadas As List(Of DTOValidadorDadosGerais) = Check_DiferencasRequisicaoFundosGuiasAssociadas(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_DifRequisicaoGuiasAssociadas = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaRequisicaoGuiasAssociadas, "Diferença Entre Total da Requisição de Fundos e Guias Associadas", lstDifRequisicaoGuiasAssociadas.Count > 0, lstDifRequisicaoGuiasAssociadas, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifRequisicaoGuiasAssociadas.Descricao_Erro, RegistoValidador_DifRequisicaoGuiasAssociadas.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifRequisicaoGuiasAssociadas))
            Case TipoErroValidacao.RequisicaoNaoPagaComFolhaCofre
                'Requisições de Fundos Não Pagas Com Registo na Folha de Cofre
                Dim lstRequisicoesNaoPagasComFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_RequisicaoNaoPagasComFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_RequisicoesNaoPagasComFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.RequisicaoNaoPagaComFolhaCofre, "Requisições Sem Pagamento Com Registo Folha Cofre", lstRequisicoesNaoPagasComFolhaCofre.Count > 0, lstRequisicoesNaoPagasComFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_RequisicoesNaoPagasComFolhaCofre.Descricao_Erro, RegistoValidador_RequisicoesNaoPagasComFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_RequisicoesNaoPagasComFolhaCofre, "Deve eliminar a data de pagamento, colocada manualmente, em todas as linhas da requisição de fundos e efetuar o pagamento na folha de cofre"))
            ' This mirrors RequisicaoNaoPagaComFolhaCofre in the opposite direction, but the
            ' finding has no advice string.
            Case TipoErroValidacao.RequisicaoPagaSemFolhaCofre
                'Requisições de Fundos Pagas Sem Registo na Folha de Cofre
                Dim lstRequisicoesPagasSemFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_RequisicaoPagaSemFolhaCofre(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_RequisicoesPagasSemFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.RequisicaoPagaSemFolhaCofre, "Requisições Pagas Sem Registo Folha Cofre", lstRequisicoesPagasSemFolhaCofre.Count > 0, lstRequisicoesPagasSemFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_RequisicoesPagasSemFolhaCofre.Descricao_Erro, RegistoValidador_RequisicoesPagasSemFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_RequisicoesPagasSemFolhaCofre))
            ' Only years from 2015 on are checked. For 2014 or earlier the list stays empty, and
            ' the finding has no advice string.
            Case TipoErroValidacao.DocumentosFolhaCofreComplementar
                '>=2015
                If AnoCivil >= 2015 Then
                    'Folhas de Vencimentos Contabilizadas no Ano Civil Anterior
                    Dim lstDifValorFolhaCofreComplementar As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_FolhaCofreComplementar(IDEscola, AnoCivil)
                    'Se existir regista o erro no DTO
                    Dim RegistoValidador_DifValorFolhaCofreComplementar = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DocumentosFolhaCofreComplementar, "Documentos Contabilizados na Gerência Anterior", lstDifValorFolhaCofreComplementar.Count > 0, Nothing, Nothing, Nothing, Nothing, lstDifValorFolhaCofreComplementar, Nothing)
                    'Acrescenta à listagem de erros
                    lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_DifValorFolhaCofreComplementar.Descricao_Erro, RegistoValidador_DifValorFolhaCofreComplementar.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_DifValorFolhaCofreComplementar))
                End If
            ' The action level is ApenasAlerta; the advice text also states that the finding is
            ' only informative.
            Case TipoErroValidacao.GuiasFolhasReqFundosSemPagamento
                'Guias/Folhas de Vencimento/Requisições de Fundos Por Pagar
                Dim lstGuiasFolhasReqFundosPorPagar As List(Of DTOValidadorDifValorEncargosFolhaCofre) = Check_GuiasFolhasReqFundosPorPagar(IDEscola, AnoCivil)
                'Se existir regista o erro no DTO
                Dim RegistoValidador_GuiasFolhasReqFundosPorPagar = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.GuiasFolhasReqFundosSemPagamento, "Guias/Folhas de Venc./Req. Fundos Por Pagar", lstGuiasFolhasReqFundosPorPagar.Count > 0, Nothing, Nothing, Nothing, Nothing, lstGuiasFolhasReqFundosPorPagar, Nothing)
                'Acrescenta à listagem de erros
                lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_GuiasFolhasReqFundosPorPagar.Descricao_Erro, RegistoValidador_GuiasFolhasReqFundosPorPagar.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.ApenasAlerta, RegistoValidador_GuiasFolhasReqFundosPorPagar, "Esta validação é apenas informativa"))
            ' The check runs only for INOVAR users; for others no entry is added. Unlike the
            ' ungated cases, the finding gets an empty advice string and an extra True as the last
            ' argument of DTOValidadorGeral.
            Case TipoErroValidacao.DiferencaLiquidacaoFolhaCofre
                'Diferença entre Valor de Pagamento de IVA Associado a Compromissos e Folha de Cofre 
                If UtilizadorINOVAR Then
                    ' The elements are DTOValidadorDadosGerais, so the list goes into the first
                    ' slot. Tem_Erro follows lst.Count > 0, as in the other cases.
                    Dim lst As List(Of DTOValidadorDadosGerais) = Check_DiferencasLiquidacaoFolhaCofre(IDEscola, AnoCivil)
                    'Se existir regista o erro no DTO
                    Dim RegistoValidador = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.DiferencaLiquidacaoFolhaCofre, "Diferenças Liquidação e Folha de Cofre", lst.Count > 0, lst, Nothing, Nothing, Nothing, Nothing, Nothing)
                    'Acrescenta à listagem de erros
                    lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador.Descricao_Erro, RegistoValidador.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador, "", True))
                End If

            ' Like DiferencaLiquidacaoFolhaCofre, this check runs only for INOVAR users and
            ' otherwise adds nothing.
            Case TipoErroValidacao.GuiasDuplicadasFolhaCofre
                'Guias duplicadas da mesma reposição do saldos com origens diferentes associadas à folha de cofre
                If UtilizadorINOVAR Then
                    ' .Count is read directly on this result, so the check must return a list even
                    ' when no duplicate exists.
                    Dim lstGuiasDuplicadasFolhaCofre As List(Of DTOValidadorDadosGerais) = Check_GuiasDuplicadasFolhaCofre(IDEscola, AnoCivil)
                    'Se existir regista o erro no DTO
                    Dim RegistoValidador_GuiasDuplicadasFolhaCofre = New DTOValidadorContabilidade(TipoErroValidacaoContabilidade.GuiasDuplicadasFolhaCofre, "Guias Duplicadas na Folha de Cofre", lstGuiasDuplicadasFolhaCofre.Count > 0, lstGuiasDuplicadasFolhaCofre, Nothing, Nothing, Nothing, Nothing, Nothing)
                    ' This finding is built the same way as DiferencaLiquidacaoFolhaCofre, with an
                    ' empty advice string and the trailing True.
                    lstValidadorGeral.Add(New DTOValidadorGeral(TipoErroValidacao, RegistoValidador_GuiasDuplicadasFolhaCofre.Descricao_Erro, RegistoValidador_GuiasDuplicadasFolhaCofre.Tem_Erro, Nothing, Nothing, Nothing, ValidadorTipoAccao.RequerCorrecao, RegistoValidador_GuiasDuplicadasFolhaCofre, "", True))
                End If
        End Select

        ' Entries keep the order they were added in. In the two-entry case, the missing-needs-list
        ' finding comes before the fólio/classification finding.
        Return lstValidadorGeral
    End Function

End Class
End Namespace
