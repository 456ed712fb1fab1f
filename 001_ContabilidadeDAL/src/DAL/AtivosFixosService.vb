' Fixed assets service (AtivosFixosService), written from its callers in TribunalContasService2018 and ImpressoesService.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Ano2018

Namespace DAL
Public Class AtivosFixosService

    ''' <summary>
    ''' Contas de amortizações acumuladas (Imparidade = False: 438x/448x) ou de perdas por imparidade (True: 439x/449x) de cada conta
    ''' de ativo fixo 431..437 e 441..447. ImprimirAtivosNaoCorrentes deriva as contas que aqui faltam inserindo "8" depois dos dois
    ''' primeiros dígitos, a mesma regra.
    ''' </summary>
    Public Shared Function GetDicConversaoContas43(Imparidade As Boolean) As Dictionary(Of String, String)
        Dim dc As New Dictionary(Of String, String)
        Dim Digito As String = If(Imparidade, "9", "8")
        For Each Classe In {"43", "44"}
            For i As Integer = 1 To 7
                dc.Add(Classe & i, Classe & Digito & i)
            Next
        Next
        Return dc
    End Function

    ''' <summary>
    ''' Rubrica AFT de uma conta: o membro de RubricaAFT cujo código (os dígitos no fim do nome) é o prefixo mais longo da conta;
    ''' Nothing se nenhum corresponder.
    ''' </summary>
    Public Function GetRubricaAFT_PorConta(Conta As String) As RubricaAFT?
        Return GetRubricaPorConta(Of RubricaAFT)(Conta)
    End Function

    ''' <summary>
    ''' Rubrica agregadora de uma rubrica AFT (pelo nome): a agregadora cujo nome começa o nome da rubrica; as restantes ficam em
    ''' Outros_Ativos_Fixos_Tangiveis.
    ''' </summary>
    Public Function GetRubricaAgregadoraDaRubrica(Rubrica As String) As RubricaAgregadoraAFT
        For Each Nome As String In [Enum].GetNames(GetType(RubricaAgregadoraAFT))
            If Rubrica IsNot Nothing AndAlso Rubrica.StartsWith(Nome) Then Return CType([Enum].Parse(GetType(RubricaAgregadoraAFT), Nome), RubricaAgregadoraAFT)
        Next
        Return RubricaAgregadoraAFT.Outros_Ativos_Fixos_Tangiveis
    End Function

    ''' <summary>
    ''' Variação das depreciações dos ativos fixos tangíveis (contas 43, sem 438/439) entre DataInicio e DataFim: quantia bruta,
    ''' depreciações acumuladas (438) e perdas por imparidade acumuladas (439) no início e no fim, a partir dos lançamentos POC.
    ''' </summary>
    Public Function GetAFT_VariacaoDepreciacoes(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOAFTvariacaoDepreciacoes)
        Dim Lista As New List(Of DTOAFTvariacaoDepreciacoes)
        Dim Lancamentos = GetLancamentosAtivosFixos(IdEscola, AnoEconomico, "43")
        Dim Deprec = GetDicConversaoContas43(False)
        Dim Imparid = GetDicConversaoContas43(True)
        For Each Conta In ContasAtivo(Lancamentos)
            Dim o As New DTOAFTvariacaoDepreciacoes(Conta, GetRubricaPorConta(Of c1002704)(Conta), GetRubricaPorConta(Of c1002703)(Conta),
                                                   Saldo(Lancamentos, Conta, DataInicio.AddDays(-1), True),
                                                   Saldo(Lancamentos, ContaConvertida(Deprec, Conta), DataInicio.AddDays(-1), False),
                                                   Saldo(Lancamentos, ContaConvertida(Imparid, Conta), DataInicio.AddDays(-1), False),
                                                   Saldo(Lancamentos, Conta, DataFim, True),
                                                   Saldo(Lancamentos, ContaConvertida(Deprec, Conta), DataFim, False),
                                                   Saldo(Lancamentos, ContaConvertida(Imparid, Conta), DataFim, False), True)
            Lista.Add(o)
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Variação das amortizações dos ativos intangíveis (contas 44, sem 448/449) entre DataInicio e DataFim, como
    ''' GetAFT_VariacaoDepreciacoes.
    ''' </summary>
    Public Function GetAI_VariacaoDepreciacoes(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOAIvariacaoDepreciacoes)
        Dim Lista As New List(Of DTOAIvariacaoDepreciacoes)
        Dim Lancamentos = GetLancamentosAtivosFixos(IdEscola, AnoEconomico, "44")
        Dim Deprec = GetDicConversaoContas43(False)
        Dim Imparid = GetDicConversaoContas43(True)
        For Each Conta In ContasAtivo(Lancamentos)
            Dim o As New DTOAIvariacaoDepreciacoes(Conta, GetRubricaPorConta(Of c1002775)(Conta),
                                                  Saldo(Lancamentos, Conta, DataInicio.AddDays(-1), True),
                                                  Saldo(Lancamentos, ContaConvertida(Deprec, Conta), DataInicio.AddDays(-1), False),
                                                  Saldo(Lancamentos, ContaConvertida(Imparid, Conta), DataInicio.AddDays(-1), False),
                                                  Saldo(Lancamentos, Conta, DataFim, True),
                                                  Saldo(Lancamentos, ContaConvertida(Deprec, Conta), DataFim, False),
                                                  Saldo(Lancamentos, ContaConvertida(Imparid, Conta), DataFim, False))
            Lista.Add(o)
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Lançamentos POC não anulados do ano nas contas começadas por Classe, sem a parte da conta depois de "#" (como
    ''' ImpressoesService.ImprimirAtivosNaoCorrentes).
    ''' </summary>
    Friend Function GetLancamentosAtivosFixos(IdEscola As Integer, AnoEconomico As Integer, Classe As String) As List(Of DTOLancamentoContaPOC)
        Dim Lancamentos = New ContasService().GetLancamentoContaPOC(IdEscola, AnoEconomico, Classe, Classe.Length)
        Lancamentos = ContasService.GetLancamentosSemAnulacoes(Lancamentos)
        For Each item In Lancamentos
            item._ContaPOC = item._ContaPOC.Split("#"c)(0)
        Next
        Return Lancamentos
    End Function

    ''' <summary>
    ''' Contas de ativo (sem as de amortizações/depreciações 438/448 e imparidade 439/449) com lançamentos, por ordem.
    ''' </summary>
    Friend Shared Function ContasAtivo(Lancamentos As List(Of DTOLancamentoContaPOC)) As List(Of String)
        Return Lancamentos.Select(Function(x) x._ContaPOC).Where(Function(c) c.Length > 2 AndAlso Not {"8", "9"}.Contains(c.Substring(2, 1))).Distinct().OrderBy(Function(c) c).ToList()
    End Function

    ''' <summary>
    ''' A conta de amortizações/imparidade da conta de ativo: pela tabela de conversão da sua conta de 3 dígitos, ou inserindo o
    ''' dígito depois dos dois primeiros.
    ''' </summary>
    Friend Shared Function ContaConvertida(Dc As Dictionary(Of String, String), Conta As String) As String
        Dim Base As String = Left(Conta, 3)
        If Dc.ContainsKey(Base) Then Return Dc(Base) & Conta.Substring(3)
        Return Conta
    End Function

    ''' <summary>
    ''' Saldo até à data (inclusive) da conta e das suas subcontas: débito menos crédito (Devedor) ou crédito menos débito.
    ''' </summary>
    Friend Shared Function Saldo(Lancamentos As List(Of DTOLancamentoContaPOC), Conta As String, AteData As Date, Devedor As Boolean) As Double
        Dim Linhas = Lancamentos.FindAll(Function(x) x._ContaPOC.StartsWith(Conta) AndAlso x._DataLancamento.Date <= AteData.Date)
        Dim Valor As Double = Linhas.Sum(Function(x) x._ValorDebito - x._ValorCredito)
        Return UtilService.Arredonda(If(Devedor, Valor, -Valor), 2)
    End Function

    ''' <summary>
    ''' O membro do enum cujo código (os dígitos no fim do nome) é o prefixo mais longo da conta; Nothing se nenhum corresponder.
    ''' </summary>
    Friend Shared Function GetRubricaPorConta(Of T As Structure)(Conta As String) As T?
        Dim Melhor As T? = Nothing
        Dim Tamanho As Integer = 0
        If String.IsNullOrEmpty(Conta) Then Return Nothing
        For Each Nome As String In [Enum].GetNames(GetType(T))
            Dim Codigo As String = New String(Nome.Reverse().TakeWhile(Function(c) Char.IsDigit(c)).Reverse().ToArray())
            If Codigo <> "" AndAlso Conta.StartsWith(Codigo) AndAlso Codigo.Length > Tamanho Then
                Melhor = CType([Enum].Parse(GetType(T), Nome), T)
                Tamanho = Codigo.Length
            End If
        Next
        Return Melhor
    End Function

End Class
End Namespace
