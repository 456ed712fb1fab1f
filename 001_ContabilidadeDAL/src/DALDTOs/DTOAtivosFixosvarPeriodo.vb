' Holds one row of period movements for an account: an initial carrying amount, eight movement
' amounts, flags and a description. The final amount is not stored but derived as the sum of all
' nine amounts. Total rows use the same per-column sum over a list, either written into an
' existing row by CalculaTotaisPorLista or returned as a new row by CriaLinhaTotais. Each total
' column goes once through DAL.UtilService.Arredonda with 2 after summing.
Namespace DALDTOs
    Public Class DTOAtivosFixosvarPeriodo
        Public Property AtivosFixosConta As String
        Public Property QuantiaEscrituradaInicial As Double
        Public Property Adicoes As Double
        Public Property TransferenciasInternasAEntidade As Double
        Public Property Revalorizacoes As Double
        Public Property ReversoesPerdasPorImparidade As Double
        Public Property PerdasPorImparidade As Double
        Public Property DepreciacoesDoPeriodo As Double
        Public Property DiferencasCambiais As Double
        Public Property Diminuicoes As Double
        Public Property ContaAtiva As Boolean
        Public Property Descricao As String

        ''' <summary>
        ''' No calculation in this class reads either flag. The constructor sets MostrarValores, but
        ''' nothing here sets LinhaNegrito, so it stays False unless a caller assigns it.
        ''' </summary>
        Public Property MostrarValores As Boolean
        Public Property LinhaNegrito As Boolean

        ''' <summary>
        ''' Each read adds the initial amount and all eight movements, then passes the sum through
        ''' Arredonda with 2. Because the movements are simply added, losses, depreciations or
        ''' decreases lower the result only if they are held as negative numbers. For example, 1000
        ''' initial, 200 added and -150 depreciated gives 1050 before Arredonda.
        ''' </summary>
        Public ReadOnly Property QuantiaEscrituradaFinal As Double
            Get
                Return DAL.UtilService.Arredonda(QuantiaEscrituradaInicial + Adicoes +
                                                   TransferenciasInternasAEntidade + Revalorizacoes +
                                                   ReversoesPerdasPorImparidade + PerdasPorImparidade + DepreciacoesDoPeriodo +
                                                   DiferencasCambiais + Diminuicoes, 2)
            End Get
        End Property

        ''' <summary>
        ''' Assigns the arguments by position to the like-named properties. Many of them are Double,
        ''' so swapping two arguments still compiles. LinhaNegrito is not a parameter.
        ''' </summary>
        Sub New(AtivosFixosConta As String,
                QuantiaEscrituradaInicial As Double,
                Adicoes As Double,
                TransferenciasInternasAEntidade As Double,
                Revalorizacoes As Double,
                ReversoesPerdasPorImparidade As Double,
                PerdasPorImparidade As Double,
                DepreciacoesDoPeriodo As Double,
                DiferencasCambiais As Double,
                Diminuicoes As Double,
                ContaAtiva As Boolean,
                Descricao As String,
                MostrarValores As Boolean)

            Me.AtivosFixosConta = AtivosFixosConta
            Me.QuantiaEscrituradaInicial = QuantiaEscrituradaInicial
            Me.Adicoes = Adicoes
            Me.TransferenciasInternasAEntidade = TransferenciasInternasAEntidade
            Me.Revalorizacoes = Revalorizacoes
            Me.ReversoesPerdasPorImparidade = ReversoesPerdasPorImparidade
            Me.PerdasPorImparidade = PerdasPorImparidade
            Me.DepreciacoesDoPeriodo = DepreciacoesDoPeriodo
            Me.DiferencasCambiais = DiferencasCambiais
            Me.Diminuicoes = Diminuicoes
            Me.ContaAtiva = ContaAtiva
            Me.Descricao = Descricao
            Me.MostrarValores = MostrarValores

        End Sub

        ''' <summary>
        ''' True when any of the nine stored amounts or the computed final amount is non-zero, so a
        ''' row with every amount exactly zero returns False. The comparisons are exact on Double,
        ''' so a tiny residue such as 1E-12 in any column counts as having values.
        ''' </summary>
        Public Function TemValores() As Boolean

            Return Not (QuantiaEscrituradaInicial = 0 AndAlso Adicoes = 0 AndAlso
                            TransferenciasInternasAEntidade = 0 AndAlso Revalorizacoes = 0 AndAlso
                            ReversoesPerdasPorImparidade = 0 AndAlso PerdasPorImparidade = 0 AndAlso
                            DepreciacoesDoPeriodo = 0 AndAlso DiferencasCambiais = 0 AndAlso
                            Diminuicoes = 0) OrElse Not (QuantiaEscrituradaFinal = 0)

        End Function

        Public Sub CalculaTotaisPorLista(L As List(Of DTOAtivosFixosvarPeriodo))

            ' The columns are cleared before summing, so repeated calls do not accumulate. If this
            ' row is itself in L, it adds zero to its own total.
            QuantiaEscrituradaInicial = 0
            Adicoes = 0
            TransferenciasInternasAEntidade = 0
            Revalorizacoes = 0
            ReversoesPerdasPorImparidade = 0
            PerdasPorImparidade = 0
            DepreciacoesDoPeriodo = 0
            DiferencasCambiais = 0
            Diminuicoes = 0

            ' L must not be Nothing, because For Each over Nothing throws NullReferenceException.
            ' An empty list leaves every column at zero.
            For Each D1 As DTOAtivosFixosvarPeriodo In L
                QuantiaEscrituradaInicial += D1.QuantiaEscrituradaInicial
                Adicoes += D1.Adicoes
                TransferenciasInternasAEntidade += D1.TransferenciasInternasAEntidade
                Revalorizacoes += D1.Revalorizacoes
                ReversoesPerdasPorImparidade += D1.ReversoesPerdasPorImparidade
                PerdasPorImparidade += D1.PerdasPorImparidade
                DepreciacoesDoPeriodo += D1.DepreciacoesDoPeriodo
                DiferencasCambiais += D1.DiferencasCambiais
                Diminuicoes += D1.Diminuicoes

            Next


            ' Each column is summed at full precision and passed through Arredonda only once, at
            ' the end. The account, description, ContaAtiva and flags of this row are left
            ' unchanged.
            QuantiaEscrituradaInicial = DAL.UtilService.Arredonda(QuantiaEscrituradaInicial, 2)
            Adicoes = DAL.UtilService.Arredonda(Adicoes, 2)
            TransferenciasInternasAEntidade = DAL.UtilService.Arredonda(TransferenciasInternasAEntidade, 2)
            Revalorizacoes = DAL.UtilService.Arredonda(Revalorizacoes, 2)
            ReversoesPerdasPorImparidade = DAL.UtilService.Arredonda(ReversoesPerdasPorImparidade, 2)
            PerdasPorImparidade = DAL.UtilService.Arredonda(PerdasPorImparidade, 2)
            DepreciacoesDoPeriodo = DAL.UtilService.Arredonda(DepreciacoesDoPeriodo, 2)
            DiferencasCambiais = DAL.UtilService.Arredonda(DiferencasCambiais, 2)
            Diminuicoes = DAL.UtilService.Arredonda(Diminuicoes, 2)

        End Sub

        ''' <summary>
        ''' Does the same per-column sum as CalculaTotaisPorLista, but into locals, so L and its
        ''' items are not changed. Returns a new row built with the caller's account, description
        ''' and flags.
        ''' </summary>
        Public Shared Function CriaLinhaTotais(Conta As String, Descricao As String, ContaAtiva As Boolean, MostrarValores As Boolean, L As List(Of DTOAtivosFixosvarPeriodo)) As DTOAtivosFixosvarPeriodo

            Dim QuantiaEscrituradaInicial As Double = 0
            Dim Adicoes As Double = 0
            Dim TransferenciasInternasAEntidade As Double = 0
            Dim Revalorizacoes As Double = 0
            Dim ReversoesPerdasPorImparidade As Double = 0
            Dim PerdasPorImparidade As Double = 0
            Dim DepreciacoesDoPeriodo As Double = 0
            Dim DiferencasCambiais As Double = 0
            Dim Diminuicoes As Double = 0

            For Each D1 As DTOAtivosFixosvarPeriodo In L
                QuantiaEscrituradaInicial += D1.QuantiaEscrituradaInicial
                Adicoes += D1.Adicoes
                TransferenciasInternasAEntidade += D1.TransferenciasInternasAEntidade
                Revalorizacoes += D1.Revalorizacoes
                ReversoesPerdasPorImparidade += D1.ReversoesPerdasPorImparidade
                PerdasPorImparidade += D1.PerdasPorImparidade
                DepreciacoesDoPeriodo += D1.DepreciacoesDoPeriodo
                DiferencasCambiais += D1.DiferencasCambiais
                Diminuicoes += D1.Diminuicoes

            Next

            ' Arredonda is applied to each summed column before construction, and the new row's
            ' LinhaNegrito starts as False.
            Return New DTOAtivosFixosvarPeriodo(Conta,
                        DAL.UtilService.Arredonda(QuantiaEscrituradaInicial, 2),
                    DAL.UtilService.Arredonda(Adicoes, 2),
                    DAL.UtilService.Arredonda(TransferenciasInternasAEntidade, 2),
                    DAL.UtilService.Arredonda(Revalorizacoes, 2),
                    DAL.UtilService.Arredonda(ReversoesPerdasPorImparidade, 2),
                    DAL.UtilService.Arredonda(PerdasPorImparidade, 2),
                    DAL.UtilService.Arredonda(DepreciacoesDoPeriodo, 2),
                    DAL.UtilService.Arredonda(DiferencasCambiais, 2),
                    DAL.UtilService.Arredonda(Diminuicoes, 2),
                    ContaAtiva, Descricao, MostrarValores)

        End Function

    End Class

End Namespace
