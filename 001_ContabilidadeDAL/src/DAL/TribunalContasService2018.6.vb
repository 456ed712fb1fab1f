' Builds the rows of the 2018 tangible fixed assets breakdown, one function pair for additions and
' one for reductions. Each CriaLinha function copies a DTO's amounts into a row, passing every
' amount through CriaValorParaXML, and tags it with the given rubric pair. Each AgrupaLinhas
' function merges rows that share the same aggregating rubric and rubric by parsing the stored
' amount strings back to Decimal and adding them. It then sorts the merged rows and renumbers them
' from 1, so any ID_Registo given at creation is replaced.
Imports TribunalContasModels.Ano2018
Imports TribunalContasModels.Ano2018.RubricaAgregadoraAFT

Namespace DAL
    Partial Public Class TribunalContasService2018
#Region "Funções Auxiliares"
        ''' <summary>
        ''' Every row gets MacroRubrica RubricasPorAgregadora. Total is taken from
        ''' QuantiaEscrituradaFinal rather than summed from the other columns.
        ''' </summary>
        Private Function CriaLinhaAFT_Adicoes(Info As ContabilidadeDAL.DALDTOs.DTOAtivosFixosAdicoes, IdRegisto As String, Rubrica As TribunalContasModels.Ano2018.RubricaAFT, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraAFT) As TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto
            Dim Registo As New TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto
            Registo.Cessao = CriaValorParaXML(Info.Cessao)
            Registo.Compra = CriaValorParaXML(Info.Compra)
            Registo.DacaoPagamento = CriaValorParaXML(Info.DacaoEmPagamento)
            Registo.DoacaoHerancaLegadoOuPerdidoFavorEstado = CriaValorParaXML(Info.DoacaoHerancaLegadoOuPerdidoFavorEstado)
            Registo.Expropriacao = CriaValorParaXML(Info.Expropriacao)
            Registo.FusaoCisaoReestruturacao = CriaValorParaXML(Info.FusaoCisaoReestruturacao)
            ' If the row later goes through AgrupaLinhasAFT_Adicoes, this id is overwritten by the
            ' sequential renumbering there.
            Registo.ID_Registo = IdRegisto
            Registo.Internas = CriaValorParaXML(Info.Internas)
            Registo.LocacaoFinanceira = CriaValorParaXML(Info.LocacaoFinanceira)
            Registo.MacroRubrica = TribunalContasModels.Ano2018.MacroRubricaAFT.RubricasPorAgregadora
            Registo.Outras = CriaValorParaXML(Info.Outras)
            Registo.Rubrica = Rubrica
            Registo.RubricaAgregadora = RubricaAgregadora
            Registo.TransferenciaTroca = CriaValorParaXML(Info.TransferenciaOuTroca)
            Registo.Total = CriaValorParaXML(Info.QuantiaEscrituradaFinal)

            Return Registo
        End Function
        ''' <summary>
        ''' Collapses rows with equal RubricaAgregadora and Rubrica into one, adding every amount
        ''' column including Total. Returns them ordered by aggregating rubric, then rubric, with
        ''' ids "1", "2" and so on. An empty list gives an empty result.
        ''' </summary>
        Private Function AgrupaLinhasAFT_Adicoes(Lista As List(Of TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto)) As List(Of TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto)
            Dim Dic As New Dictionary(Of String, TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto)
            Dim Chave As String

            For Each Registo In Lista
                ' The key is built from the enum numbers. For example, aggregating rubric 3 with
                ' rubric 12 gives "3#12". The separator keeps pairs such as 1 with 23 and 12 with
                ' 3 apart.
                Chave = CInt(Registo.RubricaAgregadora) & "#" & CInt(Registo.Rubrica)

                If Not Dic.ContainsKey(Chave) Then
                    ' The first row seen for a key becomes the accumulator itself, so later rows
                    ' with that key are added into this object and it is changed in place.
                    Dic.Add(Chave, Registo)
                Else
                    With Dic(Chave)
                        ' Dots are turned into commas before CDec, which parses with the current
                        ' culture. For example, "1234.50" becomes "1234,50" and is read as 1234.5
                        ' where comma is the decimal separator. Adding 100 gives 1334.5, which
                        ' CriaValorParaXML formats again.
                        .Cessao = CriaValorParaXML(CDec(.Cessao.Replace(".", ",")) + CDec(Registo.Cessao.Replace(".", ",")))
                        .Compra = CriaValorParaXML(CDec(.Compra.Replace(".", ",")) + CDec(Registo.Compra.Replace(".", ",")))
                        .DacaoPagamento = CriaValorParaXML(CDec(.DacaoPagamento.Replace(".", ",")) + CDec(Registo.DacaoPagamento.Replace(".", ",")))
                        .DoacaoHerancaLegadoOuPerdidoFavorEstado = CriaValorParaXML(CDec(.DoacaoHerancaLegadoOuPerdidoFavorEstado.Replace(".", ",")) + CDec(Registo.DoacaoHerancaLegadoOuPerdidoFavorEstado.Replace(".", ",")))
                        .Expropriacao = CriaValorParaXML(CDec(.Expropriacao.Replace(".", ",")) + CDec(Registo.Expropriacao.Replace(".", ",")))
                        .FusaoCisaoReestruturacao = CriaValorParaXML(CDec(.FusaoCisaoReestruturacao.Replace(".", ",")) + CDec(Registo.FusaoCisaoReestruturacao.Replace(".", ",")))
                        .Internas = CriaValorParaXML(CDec(.Internas.Replace(".", ",")) + CDec(Registo.Internas.Replace(".", ",")))
                        .LocacaoFinanceira = CriaValorParaXML(CDec(.LocacaoFinanceira.Replace(".", ",")) + CDec(Registo.LocacaoFinanceira.Replace(".", ",")))
                        .Outras = CriaValorParaXML(CDec(.Outras.Replace(".", ",")) + CDec(Registo.Outras.Replace(".", ",")))
                        .TransferenciaTroca = CriaValorParaXML(CDec(.TransferenciaTroca.Replace(".", ",")) + CDec(Registo.TransferenciaTroca.Replace(".", ",")))
                        ' Total is summed like the other columns, so a merged row's Total is the
                        ' sum of the input Totals.
                        .Total = CriaValorParaXML(CDec(.Total.Replace(".", ",")) + CDec(Registo.Total.Replace(".", ",")))
                    End With
                End If
            Next

            ' Ordenar os registos
            Dim ListaAux = Dic.Values.OrderBy(Function(x) x.RubricaAgregadora).ThenBy(Function(y) y.Rubrica).ToList()

            ' Sequenciar os registos
            Dim IdRegistoNum As Integer = 1

            ' Ids follow the sorted order, so the row with the lowest aggregating rubric and
            ' rubric gets "1" regardless of its earlier id.
            For Each Registo In ListaAux
                Registo.ID_Registo = IdRegistoNum.ToString
                IdRegistoNum += 1
            Next

            Return ListaAux
        End Function

        ''' <summary>
        ''' Same construction as the additions row but with the reduction columns. Here Total comes
        ''' straight from Info.Total.
        ''' </summary>
        Private Function CriaLinhaAFT_Diminuicoes(Info As ContabilidadeDAL.DALDTOs.DTOAtivosFixosDiminuicoes, IdRegisto As String, Rubrica As TribunalContasModels.Ano2018.RubricaAFT, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraAFT) As TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto
            Dim Registo As New TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto
            Registo.AlienacaoTituloOneroso = CriaValorParaXML(Info.AlienacaoTituloOneroso)
            Registo.DevolucaoReversao = CriaValorParaXML(Info.DevolucaoOuReversao)
            Registo.FusaoCisaoReestruturacao = CriaValorParaXML(Info.FusaoCisaoReestruturacao)
            ' Like the additions id, this is replaced when the list is passed through
            ' AgrupaLinhasAFT_Diminuicoes.
            Registo.ID_Registo = IdRegisto
            Registo.MacroRubrica = TribunalContasModels.Ano2018.MacroRubricaAFT.RubricasPorAgregadora
            Registo.Outras = CriaValorParaXML(Info.Outras)
            Registo.Rubrica = Rubrica
            Registo.RubricaAgregadora = RubricaAgregadora
            Registo.Total = CriaValorParaXML(Info.Total)
            Registo.TransferenciaTroca = CriaValorParaXML(Info.TransferenciaOuTroca)

            Return Registo
        End Function

        ''' <summary>
        ''' Same merge, sort and renumber as AgrupaLinhasAFT_Adicoes, applied to the reduction
        ''' columns. The first row per key again holds the running sums.
        ''' </summary>
        Private Function AgrupaLinhasAFT_Diminuicoes(Lista As List(Of TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto)) As List(Of TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto)
            Dim Dic As New Dictionary(Of String, TribunalContasModels.Ano2018.AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto)
            Dim Chave As String

            For Each Registo In Lista
                ' Uses the same "aggregating#rubric" key format as the additions merge, so
                ' grouping is identical for both tables.
                Chave = CInt(Registo.RubricaAgregadora) & "#" & CInt(Registo.Rubrica)

                If Not Dic.ContainsKey(Chave) Then
                    Dic.Add(Chave, Registo)
                Else
                    With Dic(Chave)
                        ' Each column uses the same dot-to-comma parse and Decimal sum as the
                        ' additions merge, and the result is formatted back through
                        ' CriaValorParaXML.
                        .AlienacaoTituloOneroso = CriaValorParaXML(CDec(.AlienacaoTituloOneroso.Replace(".", ",")) + CDec(Registo.AlienacaoTituloOneroso.Replace(".", ",")))
                        .DevolucaoReversao = CriaValorParaXML(CDec(.DevolucaoReversao.Replace(".", ",")) + CDec(Registo.DevolucaoReversao.Replace(".", ",")))
                        .FusaoCisaoReestruturacao = CriaValorParaXML(CDec(.FusaoCisaoReestruturacao.Replace(".", ",")) + CDec(Registo.FusaoCisaoReestruturacao.Replace(".", ",")))
                        .Outras = CriaValorParaXML(CDec(.Outras.Replace(".", ",")) + CDec(Registo.Outras.Replace(".", ",")))
                        .Total = CriaValorParaXML(CDec(.Total.Replace(".", ",")) + CDec(Registo.Total.Replace(".", ",")))
                        .TransferenciaTroca = CriaValorParaXML(CDec(.TransferenciaTroca.Replace(".", ",")) + CDec(Registo.TransferenciaTroca.Replace(".", ",")))
                    End With
                End If
            Next

            ' Ordenar os registos
            Dim ListaAux = Dic.Values.OrderBy(Function(x) x.RubricaAgregadora).ThenBy(Function(y) y.Rubrica).ToList()

            ' Sequenciar os registos
            Dim IdRegistoNum As Integer = 1

            ' Numbering restarts at 1 on every call, so each returned list is numbered
            ' independently of any other.
            For Each Registo In ListaAux
                Registo.ID_Registo = IdRegistoNum.ToString
                IdRegistoNum += 1
            Next

            Return ListaAux
        End Function
#End Region

    End Class
End Namespace
