' Carries budget summary and detail data from the data layer to display code. The summary row
' receives receipt and expense figures through its constructor and also stores two-decimal text
' copies of them at that moment. The two detail wrappers pair a funding source or budget with its
' lines and total those lines with LINQ sums, rounded to two places by DAL.UtilService.Arredonda.
' The shared helpers build semicolon-joined keys and add requisitioned amounts under those keys in
' a dictionary the caller supplies.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Namespace DALDTOs
    Public Class DTOOrcamentoEstadoResumo
        'Dados a visualizar classificação económica
        Public Sub New(ByVal FF As String, ByVal Rinicial As Double, ByVal RMod As Double, ByVal Rorc As Double, ByVal Folio As String, ByVal DInicial As Double, ByVal DMod As Double, ByVal DOrc As Double, ByVal Dif As Double, ByVal SubTotal As Boolean)
            Me.FF = FF
            Me.RecOrcamInicial = Rinicial
            Me.RecModificacoes = RMod
            Me.RecOrcamento = Rorc
            Me.Folio = Folio
            Me.DespOrcamInicial = DInicial
            Me.DespModificacoes = DMod
            Me.DespOrcamento = DOrc
            Me.Diferencas = Dif
            Me.SubTotal = SubTotal
            ' The text copies are computed only here, so assigning a Double property later leaves
            ' its Str copy stale. ToString("0.00") uses the current culture's decimal separator,
            ' so 1234.5 becomes "1234.50", or "1234,50" under a comma culture.
            Me.RecOrcamInicialStr = Rinicial.ToString("0.00")
            Me.RecModificacoesStr = RMod.ToString("0.00")
            Me.RecOrcamentoStr = Rorc.ToString("0.00")
            Me.DespOrcamInicialStr = DInicial.ToString("0.00")
            Me.DespModificacoesStr = DMod.ToString("0.00")
            Me.DespOrcamentoStr = DOrc.ToString("0.00")
            Me.DiferencasStr = Dif.ToString("0.00")
        End Sub
        Public Property FF() As String
        Public Property RecOrcamInicial() As Double
        Public Property RecModificacoes() As Double
        Public Property RecOrcamento() As Double
        Public Property Folio() As String
        Public Property DespOrcamInicial() As Double
        Public Property DespModificacoes() As Double
        Public Property DespOrcamento() As Double
        Public Property Diferencas() As Double
        Public Property SubTotal() As Boolean

        'só para mostrar valores formatados a duas casas decimais
        Property RecOrcamInicialStr As String
        Property RecModificacoesStr As String
        Property RecOrcamentoStr As String
        Property DespOrcamInicialStr As String
        Property DespModificacoesStr As String
        Property DespOrcamentoStr As String
        Property DiferencasStr As String

    End Class

    'classe encapsuladora de lista das Linhas do orçamento para modificar com requisitado/pago/recebido etc)
    Public Class DTOOrcamentoReceitaDetalhes
        Property OrcamentoFF As DTOFonteFinanciamento
        Property Linhas As List(Of DTOOrcamentoReceitaLinha)

        Public Sub New(ByVal orcFF As DTOFonteFinanciamento, ByVal linhasOrc As List(Of DTOOrcamentoReceitaLinha))
            Me.OrcamentoFF = orcFF
            Me.Linhas = linhasOrc
        End Sub

        Function GetTotalRecebimentos() As Double
            ' Raw values are summed and the total is rounded once, so per-line rounding does not
            ' accumulate. An empty Linhas gives 0.
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x._ValorRecebimentos), 2)
        End Function

        Function GetTotalOrcamento() As Double
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x._ValorOrcamentado), 2)
        End Function

        Function GetDiferencaRecebimentoOrcamento() As Double
            ' The difference is taken per line and is positive where receipts exceed the budget.
            ' For lines (received 100, budgeted 80) and (10, 40), the result is 20 + (-30) = -10.
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x._ValorRecebimentos - x._ValorOrcamentado), 2)
        End Function
    End Class

    Public Class DTOOrcamentoDespesaDetalhes
        Property Orcamento As DTOOrcamento
        Property Linhas As List(Of Linha)

        Public Sub New(ByVal orcamento As DTOOrcamento, ByVal linhasOrc As List(Of Linha))
            Me.Orcamento = orcamento
            Me.Linhas = linhasOrc
        End Sub

        Function GetTotalRequisitado() As Double
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x.ValorRequisitado), 2)
        End Function

        Function GetTotalOrcamento() As Double
            ' Every line needs LiOrcamento set, or the lambda fails with a NullReferenceException.
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x.LiOrcamento.Valor_Orcamentado), 2)
        End Function

        Function GetDiferencaRequisitadoOrcamento() As Double
            Return DAL.UtilService.Arredonda(Me.Linhas.Sum(Function(x) x.ValorRequisitado - x.LiOrcamento.Valor_Orcamentado), 2)
        End Function

        'adicona o valor requisitado por ff/rubrica/ativ
        Shared Sub CriaRequisitadoOrcamento(ByVal ff As String, ByVal rubrica As String, ByVal ativ As String, ByVal valor As Double, ByRef dcValoresReq As Dictionary(Of String, Double))
            ' The three parts are joined with semicolons, so ff "1", rubrica "02" and ativ "3"
            ' give the key "1;02;3".
            Dim chave As String = CriaChaveRequisicao(ff, rubrica, ativ)

            ' The first amount for a key is stored as given. Later amounts for the same key are
            ' added, and the running total is rounded to two decimals each time.
            If Not dcValoresReq.ContainsKey(chave) Then
                dcValoresReq.Add(chave, valor)
            Else
                dcValoresReq(chave) = DAL.UtilService.Arredonda(dcValoresReq(chave) + valor, 2)
            End If
        End Sub

        Shared Function CriaChaveRequisicao(ByVal ff As String, ByVal rubrica As String, ByVal ativ As String) As String
            Return "{0};{1};{2}".FormatWith(ff, rubrica, ativ)
        End Function

        ''' <summary>
        ''' This overload builds keys with the same pattern from integer keys, so 5, 12 and 7 give
        ''' "5;12;7".
        ''' </summary>
        Shared Function CriaChaveRequisicao(ByVal pkFonteFinanc As Integer, pkClassifEco As Integer, pkAtiv As Integer) As String
            Return "{0};{1};{2}".FormatWith(pkFonteFinanc, pkClassifEco, pkAtiv)
        End Function

        ''' <summary>
        ''' Pairs a requisitioned amount with the budget line it counts against. The enclosing
        ''' class's totals read both values from each Linha.
        ''' </summary>
        Class Linha
            Property ValorRequisitado As Double
            Property LiOrcamento As DTOOrcamentoLinha

            Public Sub New(ByVal valorRequisitado As Double, ByVal linhaOrc As DTOOrcamentoLinha)
                Me.ValorRequisitado = valorRequisitado
                Me.LiOrcamento = linhaOrc
            End Sub
        End Class

    End Class

End Namespace
