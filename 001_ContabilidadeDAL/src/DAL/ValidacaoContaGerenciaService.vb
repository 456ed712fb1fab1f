Namespace DAL
    Public Class ValidacaoContaGerenciaService
        ''' <summary>
        ''' Identifies which check an InfoValidacao result reports.
        ''' </summary>
        Enum TipoVerificacao
            BalanceteContas
            MesesNaoGravadosBalancete
            AlteracoesBalancete

        End Enum
        ''' <summary>
        ''' Holds the outcome of one check: its kind, a display title, a note and whether the check
        ''' found anything to act on.
        ''' </summary>
        Public Class InfoValidacao
            Public Property Tipo As TipoVerificacao
            Public Property Titulo As String
            Public Property Obs As String
            Public Property TemErros As Boolean

            Public Sub New(TipoVal As TipoVerificacao,
                           Titulo As String,
                           Obs As String,
                           TemErros As Boolean)
                Me.Tipo = TipoVal
                Me.Titulo = Titulo
                Me.Obs = Obs
                Me.TemErros = TemErros
            End Sub
        End Class

        ''' <summary>
        ''' Pairs a description with the identifier of the record it refers to, as one detail line
        ''' of a check.
        ''' </summary>
        Public Class LinhaDetalheValidacao
            Public Property Descricao As String
            Public Property IdRegisto As Integer
            Public Sub New(Descricao As String, IdRegisto As Integer)
                Me.Descricao = Descricao
                Me.IdRegisto = IdRegisto
            End Sub
        End Class

        ''' <summary>
        ''' Asks MapaBalanceteService which month numbers of the school's economic year are not yet
        ''' saved, then maps them to labels. Numbers 1 to 12 get the name from
        ''' UtilService.NomeDoMes, 13 becomes "Final", and anything else is dropped. For example,
        ''' [3, 13, 14] yields {3: name of month 3, 13: "Final"}. A repeated number would make
        ''' Dictionary.Add throw.
        ''' </summary>
        Public Function GetMesesPorGravarBalancete(IdEscola As Integer,
                                                   AnoEconomico As Integer,
                                                   VerificaMesFinal As Boolean) As Dictionary(Of Integer, String)
            Dim lista As New Dictionary(Of Integer, String)
            Dim mapaService As New MapaBalanceteService
            Dim l As List(Of Integer) = mapaService.CheckMesesPorGravar(IdEscola,
                                                                        AnoEconomico,
                                                                        VerificaMesFinal,
                                                                        Nothing,
                                                                        Nothing)
            Dim n As New List(Of String)
            For Each K As Integer In l
                If K >= 1 And K <= 12 Then
                    lista.Add(K, UtilService.NomeDoMes(K))
                ElseIf K = 13 Then
                    lista.Add(K, "Final")
                End If
            Next
            Return lista
        End Function

        Public Function GetMesesAlteracoesBalanceteComPOC(IdEscola As Integer, AnoEconomico As Integer) As List(Of LinhaDetalheValidacao)
            Dim lista As New List(Of LinhaDetalheValidacao)
            Return lista
        End Function

        ''' <summary>
        ''' Builds the results in a fixed order, unsaved balance-sheet months first and
        ''' balance-sheet changes second. Each result is flagged by whether its source returned any
        ''' items.
        ''' </summary>
        Public Function GetListaValidacoes(IdEscola As Integer, AnoEconomico As Integer) As List(Of InfoValidacao)
            Dim lista As New List(Of InfoValidacao)

            ' Passing True lets month 13 ("Final") be reported among the unsaved months.
            Dim p As Dictionary(Of Integer, String) = GetMesesPorGravarBalancete(IdEscola, AnoEconomico, True)

            Dim ListaPorGuardar As List(Of Integer) = p.Keys.ToList
            ' TemErros is True as soon as at least one month is listed.
            Dim AvisoGuardar = New InfoValidacao(TipoVerificacao.MesesNaoGravadosBalancete, "Meses do balancete que não estão guardados", "", p.Count > 0)
            lista.Add(AvisoGuardar)


            Dim ListaAlteracoesBalancete = GetMesesAlteracoesBalanceteComPOC(IdEscola, AnoEconomico)
            ' TemErros is True when any detail line comes back.
            Dim Aviso = New InfoValidacao(TipoVerificacao.AlteracoesBalancete, "Alterações Balancete com POC", "", ListaAlteracoesBalancete.Count > 0)
            lista.Add(Aviso)

            Return lista
        End Function
    End Class
End Namespace
