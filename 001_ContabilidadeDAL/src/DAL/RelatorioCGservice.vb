' Builds the annual management-account Word report for one school and year, and returns it as
' bytes. The main method fetches every dataset first: budget, revenue, expense and balance
' statistics, SNC and POC maps, staff totals, student dashboards over REST, and balancetes. It
' advances the shared progress reporter after each fetch. Only then does it open an embedded Word
' template. The open document goes through the fill routines, which replace placeholders and add
' tables and charts. The school logo is added last, and the document is saved to a byte array. The
' private helpers insert scaled images, call the dashboard API, and sum budget values with
' parameterised SQL.
Imports System.IO
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports Xceed.Words.NET


Namespace DAL
    Partial Public Class RelatorioCGservice

        ''' <summary>
        ''' All service calls run before the template is opened, so an exception in any of them
        ''' leaves no document work half done. pbar is used without a null check and must be
        ''' supplied. logotipo may be Nothing, in which case InsereImagem leaves the logo
        ''' placeholders as text. The result is Nothing when the named template cannot be loaded.
        ''' </summary>
        Public Function GetDocumentoWordContaGerencia(ano As Integer, idEscola As Integer, usaASE As Boolean, nomeFicheiroWord As String,
                                                      pbar As MilaLia.Core.Shared.ProgressReporter, logotipo As Byte()) As Byte()

            ' Steps 0 through 27 are reported while data is gathered, one step per fetch. Filling
            ' the template reports no further progress.
            Dim maxProgresso As Integer = 28

            pbar.SetMinMax(0, maxProgresso)

            pbar.ReportProgress(0)

            Dim utilService As New UtilService()

            Dim wordBytes() As Byte = Nothing

            'Código Postal; Localidade; NIF
            Dim escolaService As New EscolaService()
            ' Supplies the header values replaced once the template is loaded: name, address,
            ' postcode with locality, email, NIF and school code.
            Dim escola As DTODadosEscola = escolaService.GetValoresDTODadosEscola(1, "")

            pbar.ReportProgress(1)

            '1º QUADRO - Orçamento

            Dim orcamentoService As New EstatisticaOrcamentoService()
            'Geral
            Dim orcamentogeral As Dictionary(Of String, Double) = orcamentoService.Get_Geral(ano, idEscola)

            ' Each statistics service returns a flat dictionary for the general table and a nested
            ' dictionary keyed by string for the per-funding-source and Analogo tables. The same
            ' dictionary later feeds both a table and its chart.
            pbar.ReportProgress(2)
            'Por Fonte de Financiamento
            Dim orcamentoff As Dictionary(Of String, Dictionary(Of String, Double)) = orcamentoService.Get_FF(ano, idEscola)

            pbar.ReportProgress(3)
            'Analogo 1 Ciclo
            Dim orcamentoanalogo1ciclo As Dictionary(Of String, Dictionary(Of String, Double)) = orcamentoService.Get_Analogo(ano, idEscola)

            pbar.ReportProgress(4)

            '2º QUADRO - Receita
            ' Geral
            Dim receitaService As New EstatisticaReceitaService()
            Dim receitageral As Dictionary(Of String, Double) = receitaService.Get_Geral(ano, idEscola)

            pbar.ReportProgress(5)

            'Por Fonte de financiamento
            Dim receitaff As Dictionary(Of String, Dictionary(Of String, Double)) = receitaService.Get_FF(ano, idEscola)

            ' The revenue Analogo call takes usaASE, as do the expense Analogo call and all three
            ' saldo calls. The budget calls do not take it.
            pbar.ReportProgress(6)
            'Analogo 1 Ciclo
            Dim receitaanalogo1ciclo As Dictionary(Of String, Dictionary(Of String, Double)) = receitaService.Get_Analogo(ano, idEscola, usaASE)

            pbar.ReportProgress(7)

            '3º QUADRO - Despesa

            Dim despesaService As New EstatisticaDespesaService()
            'Valores Gerais
            Dim despesageral As Dictionary(Of String, Double) = despesaService.Get_Geral(ano, idEscola)

            pbar.ReportProgress(8)
            'Por Fonte de financiamento
            Dim despesaff As Dictionary(Of String, Dictionary(Of String, Double)) = despesaService.Get_FF(ano, idEscola)

            pbar.ReportProgress(9)
            'Analogo 1 Ciclo
            Dim despesaanalogo1ciclo As Dictionary(Of String, Dictionary(Of String, Double)) = despesaService.Get_Analogo(ano, idEscola, usaASE)

            pbar.ReportProgress(10)

            '4º QUADRO - Saldo
            Dim saldoService As New EstatisticaSaldoService()
            'Geral
            Dim saldogeral As Dictionary(Of String, Double) = saldoService.Get_Geral(ano, idEscola, usaASE)

            pbar.ReportProgress(11)
            'Por Fonte de financiamento
            Dim saldoff As Dictionary(Of String, Dictionary(Of String, Double)) = saldoService.Get_FF(ano, idEscola, usaASE)

            pbar.ReportProgress(12)
            ' The type is inferred from Get_Analogo. Together with ano, it feeds the saldo Analogo
            ' table, and without ano it feeds the saldo Analogo chart.
            Dim saldoCG = saldoService.Get_Analogo(ano, idEscola, usaASE)

            pbar.ReportProgress(13)

            'Balanço
            Dim cYear1 As New Date(ano, 1, 1)
            ' cYear1 and cYear2 cover the whole calendar year of ano. They are shared by the
            ' balance, results, equity-change, budget-performance, cash-flow and balancete
            ' lookups. The treasury call builds the same two dates inline.
            Dim cYear2 As New Date(ano, 12, 31)

            Dim balancoService As New SNCMapaBalanco()
            Dim dadosBalanco As List(Of SNCMapaBalanco.Dados) = balancoService.GetMapaBalanco(
                                                                    idEscola,
                                                                    ano,
                                                                    cYear1,
                                                                    cYear2
                                                                )
            pbar.ReportProgress(14)

            'Demontração resultados
            Dim demoResultadosService As New SNCMapaDemoResultadosService()
            Dim DadosDemoResultados As List(Of SNCMapaDemoResultadosService.Dados) = demoResultadosService.GetMapaDemoResultados(
                                                                                            idEscola,
                                                                                            ano,
                                                                                            cYear1,
                                                                                            cYear2)
            pbar.ReportProgress(15)

            Dim demontracaoalteracoespatrimonioService As New SNCMapasService()
            Dim dadosdemontracaoalteracoespatrimonio As List(Of DTODemoAlteracoesPatrimonioLiquido) = demontracaoalteracoespatrimonioService.GetDemonstacaoAlteracoesPatrimonioLiquido(idEscola, ano, cYear1, cYear2)
            pbar.ReportProgress(16)

            Dim dempOrcamentalService As New DesempenhoOrcamentalService()
            Dim dadosDempOrcamental As List(Of DTODesempenhoOrcamental) = dempOrcamentalService.GetDemonstracaoDesempenhoOrcamental(idEscola, ano, usaASE, True, cYear1, cYear2)
            pbar.ReportProgress(17)

            Dim mapasservice As New SNCMapasService()
            Dim OperacoesTesouraria As List(Of DTOOperacoesTesouraria) = mapasservice.GetOperacoesTesouraria(
                idEscola, ano, New Date(ano, 1, 1), New Date(ano, 12, 31))
            pbar.ReportProgress(18)

            'Pessoal
            Dim DadosPessoal_TotalFuncionariosAno As DataTable = GetDadosPessoal_TotalFuncionarios(ano)
            pbar.ReportProgress(19)
            ' Staff totals take only a year. Calling the method with ano and ano - 1 fills the
            ' current-year and previous-year worker tables.
            Dim DadosPessoal_TotalFuncionariosAnoAnterior As DataTable = GetDadosPessoal_TotalFuncionarios(ano - 1)
            pbar.ReportProgress(20)

            Dim impservice As New ImpressoesService
            Dim dadosMapaC022 As DTOdescriminacaoSaldos = impservice.ImprimirMapaC022(idEscola, ano, usaASE, True)

            pbar.ReportProgress(21)

            Dim dadosMapaC022B = (New ImpressoesServiceNew).ImprimirMapaC022b_V2(idEscola, ano, usaASE)
            ' The sector map is sorted by Setor so its table lists sectors in order. OrderBy is
            ' stable, so rows that share a sector keep the order the service returned.
            dadosMapaC022B = dadosMapaC022B.OrderBy(Function(x) x.Setor).ToList
            pbar.ReportProgress(22)

            Dim fluxocaixaService As New FluxosCaixa2018Service(2018)
            Dim dadosfluxocaixa As List(Of FluxosCaixa2018Service.Dados) = fluxocaixaService.GetFluxosCaixa(
                                                    idEscola,
                                                    ano,
                                                    12,
                                                    usaASE,
                                                    False,
                                                    cYear1,
                                                    cYear2)
            pbar.ReportProgress(23)

            Dim serviceAPIEndPoint As New MilaLia.Core.ApiEndPoint()
            ' Looks up the personnel-management application among the configured API endpoints. If
            ' it is absent, endpoint is empty, GetDadosDashboardAlunos makes no HTTP call, and
            ' both student tables show the default counts of a new DashBoardAlunos.
            Dim itemGP As MilaLia.Core.ApiEndPoint.Item = serviceAPIEndPoint.Get().Find(Function(x) x.App = MilaLia.Core.Shared.AppItem.GestaoPessoal)
            Dim endpoint As String = If(itemGP Is Nothing, "", itemGP.URL)

            ' The dashboard is requested twice: for ano and for ano - 1, each dated the last day
            ' of its own year.
            Dim dadosDashboardAtual = GetDadosDashboardAlunos(endpoint, ano, New Date(ano, 12, 31))
            pbar.ReportProgress(24)
            Dim dadosDashboardAnterior = GetDadosDashboardAlunos(endpoint, ano - 1, New Date(ano - 1, 12, 31))
            pbar.ReportProgress(25)

            'mapas POC
            Dim balanceteService As New MapaBalanceteService
            Dim anoEconomicoService As New AnoEconomicoConfService
            ' cAno is the economic-year primary key, not the calendar year. Together with cMes and
            ' the year's date range, it selects the balancete id. The POC lines of that balancete
            ' are then loaded, while GetBalancetePOC still receives the calendar ano.
            Dim cMes As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(cYear2)
            Dim cAno As Integer = anoEconomicoService.GetPKAnoEconomico(idEscola, ano)
            Dim idbalancete = balanceteService.GetPKBalancete(idEscola, cAno, cMes, cYear1, cYear2)
            Dim dadosMapasPOC As List(Of DTOBalancetePOC) = balanceteService.GetBalancetePOC(idbalancete, ano, True)
            pbar.ReportProgress(26)

            Dim balanceteservice2 As New BalanceteService
            ' A second balancete, requested for month 12, is used only by the personnel
            ' salary-balance table.
            Dim balancete As List(Of DTOBalancete) = balanceteservice2.GetBalancete(idEscola, ano, 12, False, usaASE)
            pbar.ReportProgress(27)

            ' The template comes from an embedded resource named by nomeFicheiroWord. If it is not
            ' found, the method returns Nothing instead of throwing, so callers must test for
            ' Nothing.
            Using memoryStream As Stream = LoadEmbeddedFile(nomeFicheiroWord)
                If memoryStream Is Nothing Then Return Nothing

                ' Both the template stream and the DocX are disposed when the Using blocks end.
                ' wordBytes is set only inside them, after every fill step has run.
                Using document As DocX = DocX.Load(memoryStream)

                    'Cabeçalho
                    'Ano
                    document.ReplaceText("<ano>", ano.ToString())
                    ' ReplaceText works on each matching occurrence in the document. Year
                    ' placeholders can therefore appear several times in the template.
                    document.ReplaceText("<ano anterior>", (ano - 1).ToString())
                    'Dados escola
                    document.ReplaceText("<NomeEscola>", escola.NomeEscola)
                    document.ReplaceText("<MoradaEscola>", escola.Morada)
                    ' The whole composite placeholder is matched as one string. The template must
                    ' contain it exactly, spaces and hyphen included, or the postcode line stays
                    ' unchanged.
                    document.ReplaceText("<CodigoPostal4> - <CodigoPostal3> <Localidade>", escola.Codigo_Postal & " - " & escola.LocalidadeImpressao)
                    document.ReplaceText("<email>", escola.Email)
                    document.ReplaceText("<NIF>", escola.NIF.ToString())

                    document.ReplaceText("<CódigoEscola>", escola.CodigoEscola)
                    ' The fixed header placeholders are replaced first. PreencheEscola then
                    ' receives the document and idEscola.
                    PreencheEscola(document, idEscola)

                    ' Current-year and previous-year student data go to two distinct placeholders.
                    ' A placeholder missing from the template is skipped silently.
                    PreencheTabelaCaracterizacaoPopulacaoEscolar(document, "<Tab_caracterizaçãoPopulaçãoEscolarAno>", dadosDashboardAtual)
                    PreencheTabelaCaracterizacaoPopulacaoEscolar(document, "<Tab_caracterizaçãoPopulaçãoEscolarAnoAnterior>", dadosDashboardAnterior)

                    PreencheTabelaDadosPessoal_TotalFuncionarios(document, DadosPessoal_TotalFuncionariosAno, "<Tab_TrabalhadoresUOdoAno>")
                    PreencheTabelaDadosPessoal_TotalFuncionarios(document, DadosPessoal_TotalFuncionariosAnoAnterior, "<Tab_TrabalhadoresUOdoAnoAnterior>")

                    '1ºe 2º QUADRO orçamento geral por Rubrica
                    PreencheTabelaOrcamentoGeral(document, orcamentogeral)
                    ' Each section is filled as a table followed by a chart built from the same
                    ' dictionary. Analogo tables also receive ano.
                    PreencheGraficoOrcamentoGeral(document, orcamentogeral)


                    '3º QUADRO orçamento por Fonte de Financiamento
                    PreencheTabelaOrcamentoFF(document, orcamentoff)
                    PreencheGraficoOrcamentoFonteF(document, orcamentoff)

                    '3º QUADRO orçamento ANALOGO 1 ciclo
                    PreencheTabelaOrcamentoAnalogo(document, orcamentoanalogo1ciclo, ano)
                    PreencheGraficoOrcamentoAnalogo(document, orcamentoanalogo1ciclo)

                    ' 4 QUADRO Receita Geral
                    PreencheTabelaReceitaGeral(document, receitageral)
                    PreencheGraficoReceitaGeral(document, receitageral)

                    '4. QUADRO Receita por fonte de financiamento
                    PreencheTabelaReceitaFF(document, receitaff)
                    PreencheGraficoReceitaFonteF(document, receitaff)

                    '4. QUADRO Receita por Analogo 1 ciclo
                    PreencheTabelaReceitaAnalogo(document, receitaanalogo1ciclo, ano)
                    PreencheGraficoReceitaAnalogo(document, receitaanalogo1ciclo)

                    '5.QUADRO Despesa Geral
                    PreencheTabelaDespesaGeral(document, despesageral)
                    PreencheGraficoDespesaGeral(document, despesageral)

                    '5.QUADRO despesa por Fonte de Financiamento
                    PreencheTabelaDespesaFF(document, despesaff)
                    PreencheGraficoDespesaFonteF(document, despesaff)

                    '6.QUADRO Saldo Geral
                    PreencheTabelaSaldoGeral(document, saldogeral)
                    PreencheGraficoSaldoGeral(document, saldogeral)

                    '7.QUADRO Despesa por Analogo 1 Ciclo
                    PreencheTabelaDespesaAnalogo(document, despesaanalogo1ciclo, ano)

                    PreencheGraficoDespesaAnalogo(document, despesaanalogo1ciclo)

                    '7.QUADRO Saldo por Fonte de Financiamento
                    PreencheTabelaSaldoFF(document, saldoff)
                    PreencheGraficoSaldoFF(document, saldoff)


                    '7.QUADRO Saldo por Analogo 1 Ciclo
                    PreencheTabelaSaldoAnalogo(document, saldoCG, ano)
                    PreencheGraficoSaldoAnalogo(document, saldoCG)

                    'BALANÇO (tabelas SNC)
                    PreencheTabelaBalanco(document, dadosBalanco)

                    'DEMO RESULTADOS
                    PreencheTabelaDemonstracaoResultados(document, DadosDemoResultados, dadosMapasPOC, ano)

                    ' The results statement receives both the SNC results map and the POC
                    ' balancete lines. The budget-performance table also receives ano.
                    PreencheTabelaDempOrcamental(document, dadosDempOrcamental, ano)

                    PreencheTabelaOperacoesTesouraria(document, OperacoesTesouraria)

                    PreencheTabelaDemoAlterPatrLiquido(document, dadosdemontracaoalteracoespatrimonio)

                    PreencheTabelaMapaC022_FFAtiv(document, dadosMapaC022)

                    PreencheTabelaMapaC022_Setor(document, dadosMapaC022B)

                    PreencheValoresFluxoCaixa(document, dadosfluxocaixa, ano)

                    PreencheTabelaOrcamentoReceitaPessoal(document, ano)

                    PreencheTabelaOrcamentoDespesaPessoal(document, ano)

                    PreencheTabelaSaldosPessoalDVencimentos(document, ano, balancete)

                    ' The body logo placeholder must be a paragraph whose entire text is
                    ' "<logotipoEscola>". Only the first such paragraph receives the 150-high
                    ' image.
                    Dim p As Paragraph = document.Paragraphs.FirstOrDefault(Function(y) y.Text = "<logotipoEscola>")

                    InsereImagem(document, logotipo, 150, p)

                    ' Only the odd-page header is searched. Its placeholder is spelled
                    ' "<logotipo_escola>", and each matching paragraph there receives a 64-high
                    ' copy of the logo.
                    If document.Headers IsNot Nothing AndAlso
                       document.Headers.Odd IsNot Nothing Then


                        Dim paragrafos = document.Headers.Odd.Paragraphs()
                        Dim variaveisLogotipo = paragrafos.Where(Function(y) y.Text = "<logotipo_escola>")

                        For Each Item In variaveisLogotipo
                            p = Item
                            InsereImagem(document, logotipo, 64, p)
                        Next

                    End If

                    Using stream As New MemoryStream()
                        ' The document is saved only after every replacement and insertion.
                        ' ToArray then copies the stream contents into the returned byte array.
                        document.SaveAs(stream)
                        wordBytes = stream.ToArray()
                    End Using

                End Using
            End Using

            Return wordBytes

        End Function

        ''' <summary>
        ''' Adds the image to the document and scales it proportionally to a target height. For a
        ''' 300-wide, 200-high picture with sizeY 150, scale is 0.75, height becomes 150 and width
        ''' CInt(225) = 225. With no paragraph or no bytes, nothing changes and the placeholder text
        ''' stays.
        ''' </summary>
        Private Sub InsereImagem(d As DocX, b As Byte(), sizeY As Integer, p As Paragraph)
            If p Is Nothing Then Return
            If b Is Nothing Then Return
            Dim i As Xceed.Words.NET.Image = d.AddImage(New MemoryStream(b))
            Dim i2 As Xceed.Words.NET.Picture = i.CreatePicture()
            Dim scale As Double = sizeY / i2.Height
            i2.Height = sizeY
            i2.Width = CInt(i2.Width * scale)

            p.AppendPicture(i2)
            ' The picture is appended first and the paragraph text is then removed from index 0
            ' without tracked changes. This deletes the placeholder but keeps the image.
            p.RemoveText(0, False)
        End Sub

        ''' <summary>
        ''' Replaces a placeholder paragraph with a caption and two tables of student counts, each
        ''' with one header row and one value row. If no paragraph's whole text equals variavel,
        ''' nothing is inserted.
        ''' </summary>
        Private Sub PreencheTabelaCaracterizacaoPopulacaoEscolar(d As DocX, variavel As String, dados As DashBoardAlunos)

            Dim p As Paragraph = d.Paragraphs.FirstOrDefault(Function(y) y.Text = variavel)
            If p Is Nothing Then Exit Sub

            Dim listaDados As New List(Of String())
            listaDados.Add({"Alunos", "Rapazes", "Repetentes", "Em apoio", "Estrangeiros", "PLMN", "NEE", "CEI", "DL 54", "ASE"})
            ' The first table has ten columns, whose headers and values must stay aligned by
            ' position.
            listaDados.Add({dados.NumAlunos.ToString(), dados.NumRapazes.ToString(), dados.NumRepetentes.ToString(), dados.NumEmApoio.ToString(), dados.NumEstrangeiros, dados.NumPLNM.ToString(), dados.NumNEE.ToString(), dados.NumCEI.ToString(), dados.NumAlunosDL54.ToString(), dados.NumASE.ToString()})

            Dim newTab As Xceed.Words.NET.Table = CriaTabela(d, listaDados, AutoFit.Contents)
            For Each row In newTab.Rows
                For index = 0 To row.Cells.Count - 1
                    ' Only the first paragraph of each cell is formatted, in header and value rows
                    ' alike. CriaTabela is assumed to put one paragraph per cell.
                    row.Cells(index).Paragraphs(0).FontSize(7)
                    row.Cells(index).Paragraphs(0).Alignment = Alignment.center
                Next
            Next
            ' InsertTableAfterSelf places each table directly after the placeholder. The table
            ' inserted second therefore ends up above this one in the document.
            p.InsertTableAfterSelf(newTab)

            listaDados = New List(Of String())
            listaDados.Add({"Escolas", "Turmas", "Docentes", "Currículos", "Creche/Pré", "1º Ciclo", "2º Ciclo", "3º Ciclo", "Secundário", "Voc/CEF", "Profissional"})
            ' Two cells combine counts with a slash, for example creche 3 and pre-school 5 give
            ' "3/5". The same applies to vocational and CEF.
            listaDados.Add({dados.NumEscolas.ToString(), dados.NumTurmas.ToString(), dados.NumDocentes.ToString(), dados.NumCurriculos.ToString(), dados.NumCreche & "/" & dados.NumPre, dados.Num1Ciclo.ToString(), dados.Num2Ciclo.ToString(), dados.Num3Ciclo.ToString(), dados.NumSecundario.ToString(), dados.NumVocacional & "/" & dados.NumCEF, dados.NumProfissional.ToString()})
            newTab = CriaTabela(d, listaDados, AutoFit.Contents)
            For Each row In newTab.Rows
                For index = 0 To row.Cells.Count - 1
                    row.Cells(index).Paragraphs(0).FontSize(7)
                    row.Cells(index).Paragraphs(0).Alignment = Alignment.center
                Next
            Next
            p.InsertTableAfterSelf(newTab)

            ' The caption replaces the placeholder text only after both tables are attached, and
            ' only within this paragraph.
            p.ReplaceText(variavel, "Caracterização da população escolar/ Unidade orgânica")
        End Sub

        ''' <summary>
        ''' POSTs the school year and reference date as JSON to the dashboard endpoint and returns
        ''' the deserialized counts. A blank endpoint, a non-OK status, missing data or any
        ''' exception all yield a new empty DashBoardAlunos, so report generation never stops here.
        ''' </summary>
        Private Function GetDadosDashboardAlunos(endpoint As String, anoletivo As Integer, data As Date) As DashBoardAlunos

            If String.IsNullOrWhiteSpace(endpoint) Then Return New DashBoardAlunos

            Try
                Dim RestClient As New RestSharp.RestClient(endpoint)
                Dim request As New RestSharp.RestRequest("api/graficos/dashboard/populacaoEscolarUO", RestSharp.Method.POST)
                request.RequestFormat = RestSharp.DataFormat.Json
                request.AddHeader("apikey", "YOUR_API_KEY")

                ' The anonymous type's property names become the JSON keys AnoLetivo and Data of
                ' the request body.
                Dim args As New With {.AnoLetivo = anoletivo, .Data = data}
                request.AddJsonBody(args)

                Dim response As RestSharp.IRestResponse(Of DashBoardAlunos) = RestClient.Execute(Of DashBoardAlunos)(request)
                ' Data is returned only when the status is exactly 200 and deserialization
                ' produced an object. Every other outcome falls back to empty counts.
                If response.StatusCode = System.Net.HttpStatusCode.OK AndAlso response.Data IsNot Nothing Then
                    Return response.Data
                Else
                    If response.Data IsNot Nothing Then
                        Return New DashBoardAlunos
                    Else
                        Return New DashBoardAlunos
                    End If
                End If

            Catch ex As Exception
                Return New DashBoardAlunos
            End Try
        End Function

        Private Function GetValorOrcamentoReceita(ano As Integer, rubrica As String, ff As String) As Double

            Dim sb As New Text.StringBuilder
            sb.Append(DB.Select("SUM(" & E_OrcamentoReceitaValores.ValorOrcamentadoColumn.QualifiedName & ") AS Total").From(E_OrcamentoReceitaValores.Schema) _
                         .InnerJoin(E_OrcamentoReceita.PK_OrcamentoReceitaColumn, E_OrcamentoReceitaValores.FK_OrcamentoReceitaColumn) _
                         .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, E_OrcamentoReceita.FK_FonteFinanciamentoColumn) _
                         .BuildSqlStatement())
            sb.Append("WHERE  " & E_OrcamentoReceita.AnoEconomicoColumn.QualifiedName & "=@ano AND LEFT(" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & ",3) =@ff AND " & E_OrcamentoReceitaValores.RubricaColumn.QualifiedName & "=@rubrica")

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                         sb.ToString(), SQL.Parameter(Of Integer)("ano", ano), SQL.Parameter(Of String)("rubrica", rubrica), SQL.Parameter(Of String)("ff", ff))

            ' SUM over no matching rows still returns one row with a NULL total. The Try call with
            ' default 0 turns that into 0, and this guard covers an empty result set.
            If dt.Rows.Count = 0 Then Return 0

            Return dt.Rows(0).Try(Of Double)("Total", 0)
        End Function


        ''' <summary>
        ''' Has the same shape as the revenue sum, but over expense budget values with no rubric
        ''' filter. It counts only budget lines whose Pessoal column is 1, within the year and the
        ''' three-character funding-source prefix.
        ''' </summary>
        Private Function GetValorOrcamentoDespesa(ano As Integer, ff As String) As Double

            Dim sb As New Text.StringBuilder
            sb.Append(DB.Select("SUM(" & E_OrcamentoValores.ValorColumn.QualifiedName & ") AS Total").From(E_Orcamento.Schema) _
                         .InnerJoin(E_OrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn) _
                         .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, E_Orcamento.FK_FonteFinanciamentoColumn) _
                         .BuildSqlStatement())
            sb.Append("WHERE  " & E_Orcamento.AnoEconomicoColumn.QualifiedName & "=@ano AND LEFT(" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & ",3) =@ff AND " & E_Orcamento.PessoalColumn.QualifiedName & "=1")

            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                                         sb.ToString(), SQL.Parameter(Of Integer)("ano", ano), SQL.Parameter(Of String)("ff", ff))

            If dt.Rows.Count = 0 Then Return 0

            Return dt.Rows(0).Try(Of Double)("Total", 0)
        End Function

    End Class
End Namespace
