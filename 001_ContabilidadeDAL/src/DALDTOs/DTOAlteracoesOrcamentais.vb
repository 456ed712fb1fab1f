Imports ContabilidadeDAL.DAL

Namespace DALDTOs
''' <summary>
''' One report line of budget changes. Corrigidas is always derived from the other four amounts and
''' is never passed in.
''' </summary>
Public Class DTOAlteracoesOrcamentais

#Region "Types"

    Public Enum TipoMapa
        Recebimento
        Pagamento
        Outro
    End Enum

    ''' <summary>
    ''' GetDefault and GetNegrito return a new instance on every call. The constructor keeps the
    ''' reference it is given, and AplicaFormatacao changes it in place, so one instance shared by
    ''' several lines changes on all of them.
    ''' </summary>
    Public Class Formatacao

        Public Shared Function GetDefault() As Formatacao
            Return New Formatacao(False, 0)
        End Function

        Public Shared Function GetNegrito() As Formatacao
            Return New Formatacao(True, 0)
        End Function

        Public Sub New(Negrito As Boolean, NumTabs As Integer)
            Me.Negrito = Negrito
            Me.NumTabs = NumTabs
        End Sub

        Public Property Negrito() As Boolean
        Public Property NumTabs() As Integer

    End Class

#End Region

#Region "Properties"

    Public Property Codigo() As String
    Public Property Descricao() As String
    Public Property TipoDescricao() As String
    Public Property Iniciais() As Double
    Public Property CreditosEspeciais() As Double

    Public Property Reforcos() As Double
    Public Property Anulacoes() As Double
    ''' <summary>
    ''' Set only by CalculaPrevisoesCorrigidas. Changing Iniciais, CreditosEspeciais, Reforcos or
    ''' Anulacoes afterwards leaves it stale until that method is called again.
    ''' </summary>
    Public Property Corrigidas() As Double
    Public Property Obs() As String

    Public Property Mapa() As TipoMapa
    Public Property TipoReceitaDespesa() As SNCOrcamentoService.TipoReceitaDespesa

    Public Property FormatacaoLinha() As Formatacao

    ''' <summary>
    ''' Para ajudar a uma série de cálculos que são feitos e para identificar quais as linhas que fazem parte do "Pai" na Estimativa
    ''' </summary>
    ''' <returns></returns>
    Public Property LinhaPrincipal() As Boolean

    Public Property RubricaCLE() As String

#End Region

#Region "Constructor"

    Public Sub New(Codigo As String,
               Descricao As String,
               Iniciais As Double,
               CreditosEspeciais As Double,
               Reforcos As Double,
               Anulacoes As Double,
               Obs As String,
               TipoDescricao As String,
               FormatacaoLinha As Formatacao,
               LinhaPrincipal As Boolean,
               RubricaCLE As String,
               Mapa As TipoMapa,
               TipoReceitaDespesa As SNCOrcamentoService.TipoReceitaDespesa)

        ' The four amounts must be assigned before Corrigidas is calculated below.
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        Me.Iniciais = Iniciais
        Me.CreditosEspeciais = CreditosEspeciais
        Me.Reforcos = Reforcos
        Me.Anulacoes = Anulacoes
        Me.Obs = Obs

        ' Tarefa # 328192 - Resolver problemas nas imputações relativamente ao Orçamento
        CalculaPrevisoesCorrigidas()

        Me.FormatacaoLinha = FormatacaoLinha
        Me.LinhaPrincipal = LinhaPrincipal
        Me.RubricaCLE = RubricaCLE
        Me.Mapa = Mapa
        Me.TipoReceitaDespesa = TipoReceitaDespesa
        Me.TipoDescricao = TipoDescricao

        ' FormatacaoLinha must not be Nothing here. The padding is added to the Descricao just
        ' assigned.
        AplicaFormatacao(FormatacaoLinha.Negrito, FormatacaoLinha.NumTabs)

    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Not idempotent: each call adds more spaces in front of the current Descricao. Two calls with
    ''' NumTabs 2 leave 24 spaces.
    ''' </summary>
    Public Sub AplicaFormatacao(Negrito As Boolean, NumTabs As Integer)
        Me.FormatacaoLinha.NumTabs = NumTabs
        Me.FormatacaoLinha.Negrito = Negrito
        Me.Descricao = SetTabs(Me.Descricao, NumTabs)
    End Sub

    Private Function SetTabs(Texto As String, NumTabs As Integer) As String
        ' Six spaces per tab level, so NumTabs 3 gives 18 spaces. A negative NumTabs makes PadLeft
        ' throw.
        Dim Esp As String = "".PadLeft(NumTabs * 6, " "c)
        Return Esp & Texto
    End Function

    ''' <summary>
    ''' Exact comparisons. A line with Iniciais 100 and Anulacoes 100 has Corrigidas 0 but still
    ''' returns True.
    ''' </summary>
    Public Function TemValores() As Boolean
        Return Not (Me.Iniciais = 0.0R) Or
                   Not (Me.CreditosEspeciais = 0.0R) Or
                   Not (Me.Reforcos = 0.0R) Or
                   Not (Me.Anulacoes = 0.0R) Or
                   Not (Me.Corrigidas = 0.0R)
    End Function

    '''' <summary>
    '''' As previsões corrigidas são os iniciais mais os créditos especiais mais os reforços menos as anulações.
    '''' </summary>
    Public Sub CalculaPrevisoesCorrigidas()
        ' Example: Iniciais 1000 + Reforcos 250.50 - Anulacoes 100 + CreditosEspeciais 50 =
        ' 1200.50.
        Me.Corrigidas = UtilService.Arredonda(Me.Iniciais + Me.Reforcos - Me.Anulacoes + Me.CreditosEspeciais, 2)
    End Sub

    ''' <summary>
    ''' Overwrites the four amounts of Linha without reading them. Corrigidas is recalculated from
    ''' the sums rather than summed from the children. An empty list gives all zeros.
    ''' </summary>
    Public Shared Sub SomaTotaisLinha(ByRef Linha As DTOAlteracoesOrcamentais, ListaDados As List(Of DTOAlteracoesOrcamentais))
        Linha.Iniciais = UtilService.Arredonda(ListaDados.Sum(Function(x) x.Iniciais), 2)
        Linha.CreditosEspeciais = UtilService.Arredonda(ListaDados.Sum(Function(x) x.CreditosEspeciais), 2)
        Linha.Reforcos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.Reforcos), 2)
        Linha.Anulacoes = UtilService.Arredonda(ListaDados.Sum(Function(x) x.Anulacoes), 2)
        ' Tarefa # 328192 - Resolver problemas nas imputações relativamente ao Orçamento
        Linha.CalculaPrevisoesCorrigidas()
    End Sub

    ''' <summary>
    ''' Para calcular o valor de registo a débito menos o valor de crédito das contas indicadas como parâmetro.
    ''' </summary>
    ''' <param name="Lst">Lista de lançamentos a considerar</param>
    ''' <param name="LstIniciaisConta">Lista de contas a ter em conta</param>
    ''' <returns>Valor da diferença</returns>
    Public Shared Function CalculaValorDebitoMenosCreditoContas(Lst As List(Of DTOLancamentoContaPOC), LstIniciaisConta As List(Of String)) As Double
        ' Dots are removed from the account before matching, so prefixes must be given without
        ' dots. An empty prefix list returns 0 without scanning Lst.
        If LstIniciaisConta.Count = 0 Then Return 0.0R
        Dim ListaFiltrada = Lst.FindAll(Function(x) x._ContaPOC.Replace(".", "").StartsWithAny(LstIniciaisConta))
        ' Positive when debits exceed credits.
        Return UtilService.Arredonda(ListaFiltrada.Sum(Function(x) x._ValorDebito - x._ValorCredito), 2)
    End Function

    ''' <summary>
    ''' Para calcular o valor de registo a haver menos o valor de débito das contas indicadas como parâmetro.
    ''' </summary>
    ''' <param name="Lst">Lista de lançamentos a considerar</param>
    ''' <param name="LstIniciaisConta">Lista de contas a ter em conta</param>
    ''' <returns>Valor da diferença</returns>
    Public Shared Function CalculaValorCreditoMenosDebitoContas(Lst As List(Of DTOLancamentoContaPOC), LstIniciaisConta As List(Of String)) As Double
        ' Same filtering as the debit version, with the opposite sign: positive when credits
        ' exceed debits.
        If LstIniciaisConta.Count = 0 Then Return 0.0R
        Dim ListaFiltrada = Lst.FindAll(Function(x) x._ContaPOC.Replace(".", "").StartsWithAny(LstIniciaisConta))
        Return UtilService.Arredonda(ListaFiltrada.Sum(Function(x) x._ValorCredito - x._ValorDebito), 2)
    End Function

    ''' <summary>
    ''' Para calcular os totais de cada linha principal com base no somatório das linhas secundárias.
    ''' </summary>
    ''' <param name="ListaDados"></param>
    Public Shared Sub AtualizaTotaisLinhasPrincipais(ByRef ListaDados As List(Of DTOAlteracoesOrcamentais))

        ' Para atualizar as linhas principais...
        Dim LstPrincipais As List(Of DTOAlteracoesOrcamentais) =
            ListaDados.FindAll(Function(x) x.LinhaPrincipal And
                                           Not x.Codigo = "")

        ' Para ver quais as linhas secundárias que têm rubrica
        Dim LstSec As List(Of DTOAlteracoesOrcamentais) =
            ListaDados.FindAll(Function(x) Not x.RubricaCLE = "" And
                                           Not x.Codigo = "" And
                                           Not x.LinhaPrincipal)

        ' Children are matched by code prefix and the same TipoReceitaDespesa, so code "1" also
        ' takes "10" and "11". Principal lines are never children, so the result does not depend
        ' on their order.
        For Each LinhaPrincipal As DTOAlteracoesOrcamentais In LstPrincipais
            Dim LstFilho = LstSec.FindAll(Function(x) x.Codigo.StartsWith(LinhaPrincipal.Codigo) And
                                                      x.TipoReceitaDespesa = LinhaPrincipal.TipoReceitaDespesa)
            ' A principal line with no children keeps its own values and is not zeroed.
            If LstFilho.Count = 0 Then
                ' Neste momento, não há linhas secundárias para somar.
            Else
                SomaTotaisLinha(LinhaPrincipal, LstFilho)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sums the principal lines as they stand. Call AtualizaTotaisLinhasPrincipais first, or their
    ''' values may be stale.
    ''' </summary>
    Public Shared Function GetLinhaTotaisLinhasPrincipais(ByRef ListaDados As List(Of DTOAlteracoesOrcamentais)) As DTOAlteracoesOrcamentais

        ' A blank Codigo keeps this line out of the principal and secondary filters if it is added
        ' to the list.
        Dim LinhaTotais = New DTOAlteracoesOrcamentais("", "", 0.0R, 0.0R, 0.0R, 0.0R, "", "", DTOAlteracoesOrcamentais.Formatacao.GetDefault, False, "", TipoMapa.Outro, SNCOrcamentoService.TipoReceitaDespesa.Nenhum)

        Dim LstPrincipais As List(Of DTOAlteracoesOrcamentais) =
            ListaDados.FindAll(Function(x) x.LinhaPrincipal And
                                           Not x.Codigo = "")

        SomaTotaisLinha(LinhaTotais, LstPrincipais)

        Return LinhaTotais
    End Function

    ''' <summary>
    ''' Para atualizar as descrições dos tipos com base nos valores previstos iniciais e os valores corrigidos.
    ''' </summary>
    ''' <param name="ListaDados"></param>
    Public Shared Sub AtualizaDescricaoTipo(ByRef ListaDados As List(Of DTOAlteracoesOrcamentais))
        Dim LinhasTotais = GetLinhaTotaisLinhasPrincipais(ListaDados)
        Dim Lst As List(Of DTOAlteracoesOrcamentais) = ListaDados.FindAll(Function(x) Not x.RubricaCLE = "")

        ' "P" when the corrected total equals the initial total, which is an exact comparison.
        ' Otherwise "M". The code is applied to every line with a RubricaCLE, principal lines
        ' included.
        Dim NovoCodigo As String = If(LinhasTotais.Iniciais = LinhasTotais.Corrigidas, "P", "M")

        For Each Linha In Lst
            Linha.TipoDescricao = NovoCodigo
        Next

    End Sub

#End Region

End Class

End Namespace
