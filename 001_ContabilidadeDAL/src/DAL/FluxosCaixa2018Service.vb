' Builds a cash-flow statement for a school and fiscal year, from 2018 onwards, comparing the
' chosen period with the previous year. GetFluxosCaixa creates one header row per TipoItem and
' loads launch, commitment, guide and trial-balance data for both years. It fills sublines through
' PreencheSubLinhasFFClassif and AddSubLinha, then computes totals, optionally drops empty blocks
' and reformats classification codes. Loaded data sits in private fields that each GetFluxosCaixa
' call overwrites, so concurrent calls on one instance would overwrite each other's data.
' GetSaldoConta07 separately sums the non-annulled 071/072 launches up to a month.
Imports SubSonic.SqlQuery
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Enums
Imports MilaLia.Core

Namespace DAL


    Partial Public Class FluxosCaixa2018Service

        ''' <summary>
        ''' GetFluxosCaixa replaces both rubric dictionaries and the four value lists on every call,
        ''' while _DcFFDescricao is set only by the constructor.
        ''' </summary>
        Private _DcRubricaDescricoes As New Dictionary(Of String, String)
        Private _DcRubricaDescricoesAnoAnterior As New Dictionary(Of String, String)
        Private _DcFFDescricao As New Dictionary(Of String, String)
        Private _LstValoresCompromissos As List(Of ValoresConta)
        Private _LstValoresCompromissosAnoAnterior As List(Of ValoresConta)
        Private _LstValoresLancAnoAnterior As List(Of ValoresConta)
        Private _LstValoresLanc As List(Of ValoresConta)
        Private _RecFluxosCaixa2017 As DTOFluxosCaixa
        Private _PagFluxosCaixa2017 As DTOFluxosCaixa


        ''' <summary>
        ''' Only the funding-source descriptions depend on this year. GetFluxosCaixa takes its own
        ''' AnoEconomico, so a report for another year still uses this constructor year's
        ''' descriptions unless the same year is passed here.
        ''' </summary>
        Sub New(Optional ByVal Ano As Integer = 2018)
            Dim SvTab As New TabelasService()
            _DcFFDescricao = SvTab.GetDicFonteFinanciamentoDescricao(Ano)
        End Sub

        Public Function GetFluxosCaixa(IdEscola As Integer, AnoEconomico As Integer, ByVal Mes As Integer, UsaASE As Boolean, ByVal RetirarLinhasSemValores As Boolean,
                                       DataInicio As Date, DataFim As Date) As List(Of Dados)

            Dim LstDados As New List(Of Dados)

            ' Years before 2018 get an empty list, with no header rows either.
            If AnoEconomico < 2018 Then Return LstDados

            Dim DcDadosContasPOC = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico)

            ' Every prior-year load below uses the full year (month 12, 1 Jan to 31 Dec), whatever
            ' Mes and the date range are.
            Dim dcDadosContasPocAnterior = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico - 1)

            ''adiciona as linhas
            Dim values As Array = [Enum].GetValues(GetType(TipoItem))

            ' Each index from 0 to count-1 is cast to TipoItem, so row order follows the enum's
            ' numeric values. SemTipo gets no row.
            For i As Integer = 0 To values.Length - 1
                Dim vl As TipoItem = CType(i, TipoItem)
                If vl = TipoItem.SemTipo Then Continue For
                Dim Tt = GetDescription(vl)
                Dim dadosLinha As New Dados.DadosLinha(Tt, vl)
                LstDados.Add(New Dados(dadosLinha, New List(Of Dados.DadosLinha)))
            Next

            FormataItems(LstDados)

            ''carrefao de Info
            Me._DcRubricaDescricoes = GetDcRubricasDescricoes(IdEscola, AnoEconomico)
            Me._DcRubricaDescricoesAnoAnterior = GetDcRubricasDescricoes(IdEscola, AnoEconomico - 1)

            _LstValoresLancAnoAnterior = CarregaInfoContasValores(IdEscola, AnoEconomico - 1, 12, dcDadosContasPocAnterior, New Date(AnoEconomico - 1, 1, 1), New Date(AnoEconomico - 1, 12, 31))
            Me._LstValoresLanc = CarregaInfoContasValores(IdEscola, AnoEconomico, Mes, DcDadosContasPOC, DataInicio, DataFim)
            ' Launch values must be loaded before commitments, because each commitment load
            ' receives the launch list of the same year.
            Me._LstValoresCompromissos = CarregaInfoContasCompromissos(IdEscola, AnoEconomico, Mes, UsaASE, DcDadosContasPOC, _LstValoresLanc, DataInicio, DataFim)
            Me._LstValoresCompromissosAnoAnterior = CarregaInfoContasCompromissos(IdEscola, AnoEconomico - 1, 12, UsaASE, dcDadosContasPocAnterior, _LstValoresLancAnoAnterior, New Date(AnoEconomico - 1, 1, 1), New Date(AnoEconomico - 1, 12, 31))


            Dim SvGuias As New GuiasService()

            ' Current-year guides count when their entry date lies within DataInicio..DataFim
            ' inclusive and they have no funds request (NReqFundos = 0).
            Dim LstGuiasAnoEconomico As List(Of DTOGuias) = SvGuias.GetListaGuiasRP(AnoEconomico).FindAll(Function(x) DataInicio <= x.DataEntrada And DataFim >= x.DataEntrada)
            LstGuiasAnoEconomico = LstGuiasAnoEconomico.FindAll(Function(x) x.NReqFundos = 0)

            ' Prior-year guides count only if they have a payment date inside the current period,
            ' so a guide issued last year and paid in this period is included.
            Dim LstGuiasPagamentoAnoEconomico As List(Of DTOGuias) = SvGuias.GetListaGuiasRP(AnoEconomico - 1).FindAll(Function(x) IsDate(x.Pagamento) And x.NReqFundos = 0)
            LstGuiasPagamentoAnoEconomico = LstGuiasPagamentoAnoEconomico.FindAll(Function(x) DataInicio <= x.Pagamento And DataFim >= x.Pagamento)

            ''Receb Clientes
            PreencheSubLinhasFFClassif(LstDados, TipoItem.RecebClientes, {"01", "02", "03", "04", "05", "06", "07", "08"}.ToList, {"017"}.ToList, {"211"}.ToList())

            ''receb contribuintes
            PreencheSubLinhasFFClassif(LstDados, TipoItem.RecebContribuintes, {"01", "02", "03", "04", "05", "06", "07", "08"}.ToList, {"017"}.ToList, {"212"}.ToList())


            ''receb utentes
            PreencheSubLinhasFFClassif(LstDados, TipoItem.RecebUtentes, {"01", "02", "03", "04", "05", "06", "07", "08"}.ToList, {"017"}.ToList, {"213"}.ToList)


            ''Pagmto a fornecedores
            PreencheSubLinhasFFClassif(LstDados, TipoItem.PagmtoFornecedores, {"02", "04", "07", "06.02.03CI00"}.ToList, {"028106", "028102", "028104", "028107"}.ToList, {"22"}.ToList())

            ''pagmto pessoal
            PreencheSubLinhasFFClassif(LstDados, TipoItem.PagmtoPessoal, {"01", "04.08.02B"}.ToList, {"028101"}.ToList, {"2"}.ToList())


            ''outros recebimentos/pagamentos
            PreencheSubLinhasFFClassif(LstDados, TipoItem.OutrosRecebimentos, {"01", "02", "03", "04", "05", "06", "07", "08"}.ToList, {"017"}.ToList, {"2"}.ToList, , {"211", "212", "213"}.ToList())
            ' The treasury subline below takes 071 with a second list that names exactly the
            ' prefixes of the other three sublines in this block.
            AddSubLinha(LstDados, "Descontos de vencimentos", TipoItem.OutrosRecebimentos, {"07192"}.ToList)
            AddSubLinha(LstDados, "Operações extra-orçamentais", TipoItem.OutrosRecebimentos, {"07191"}.ToList)
            AddSubLinha(LstDados, "Outras operações de tesouraria", TipoItem.OutrosRecebimentos, {"071"}.ToList, {"07192", "07191", "0715"}.ToList)
            AddSubLinha(LstDados, "Duplo cabimento", TipoItem.OutrosRecebimentos, {"0715"}.ToList)

            PreencheSubLinhasFFClassif(LstDados, TipoItem.OutrosPagamentos, {"02", "04"}.ToList, {"028102", "028104"}.ToList, {"2"}.ToList, , {"22", "27"}.ToList)


            ''território
            Dim LstPoComp = CarregaInfoContasValoresGuiasRAP(IdEscola, AnoEconomico, Mes, DcDadosContasPOC, DataInicio, DataFim)
            Dim lstPoAnoAnteriorComp = CarregaInfoContasValoresGuiasRAP(IdEscola, AnoEconomico - 1, 12, dcDadosContasPocAnterior, New Date(AnoEconomico - 1, 1, 1), New Date(AnoEconomico - 1, 12, 31))
            ' From 2023 the funding prefix 07 joins the territory sublines; the account lists come
            ' from the RAP guide loads just above.
            Dim lstPbs As List(Of String) = {"01", "02", "04"}.ToList()
            If AnoEconomico >= 2023 Then lstPbs.Add("07")
            PreencheSubLinhasFFClassif(LstDados, TipoItem.OutrosPagamentos, lstPbs, LstPoComp, lstPoAnoAnteriorComp)

            ''local
            PreencheSubLinhasFFClassif(LstDados, TipoItem.OutrosPagamentos, {"07"}.ToList, {"028107"}.ToList, {"22"}.ToList)
            AddSubLinha(LstDados, "Descontos de vencimentos", TipoItem.OutrosPagamentos, {"07292"}.ToList)
            AddSubLinha(LstDados, "Operações extra-orçamentais", TipoItem.OutrosPagamentos, {"07291"}.ToList)
            ' The returned line is kept because its values are set below from the guide totals.
            Dim LnAgrupmentoGeral = AddSubLinha(LstDados, "Outras operações de tesouraria", TipoItem.OutrosPagamentos, {"072"}.ToList(), {"07292", "07291", "0725"}.ToList())

            '' pagmto rep não abatidos
            If AnoEconomico >= 2020 Then
                ' From 2020 only guides whose FF equals the first three characters of FF_111 or
                ' FF_113 for the year count. Earlier years take every guide filtered above.
                Dim ff111 = Left(FFService.GetFF_111(AnoEconomico), 3)
                Dim ff113 = Left(FFService.GetFF_113(AnoEconomico), 3)
                Dim lstff = {ff111, ff113}.ToList()
                Dim lstGuiasFiltradas = LstGuiasAnoEconomico.FindAll(Function(x) lstff.Contains(x.FF))
                ' Sums are rounded to 2 decimals and negated as outflows. For example, guides of
                ' 100.004 and 50 give 150.004, which rounds to 150.00 and is stored as -150.00.
                Dim valorOrg = -(UtilService.Arredonda(lstGuiasFiltradas.Sum(Function(x) x.Valor), 2))
                Dim lstGuiasPagamento = LstGuiasPagamentoAnoEconomico.FindAll(Function(x) lstff.Contains(x.FF))
                LnAgrupmentoGeral.SetValores(valorOrg, -(UtilService.Arredonda(lstGuiasPagamento.Sum(Function(x) x.Valor), 2)))
            Else
                LnAgrupmentoGeral.SetValores(-(UtilService.Arredonda(LstGuiasAnoEconomico.Sum(Function(x) x.Valor), 2)), -(UtilService.Arredonda(LstGuiasPagamentoAnoEconomico.Sum(Function(x) x.Valor), 2)))
            End If

            AddSubLinha(LstDados, "Duplo cabimento", TipoItem.OutrosPagamentos, {"0725"}.ToList())

            PreencheSubLinhasFFClassif(LstDados, TipoItem.PagmtoAtivosFixosTangiveis, {"02", "04", "07"}.ToList, {"028102", "028104", "028107"}.ToList, {"27", "43"}.ToList)

            PreencheSubLinhasFFClassif(LstDados, TipoItem.PagmtoAtivosIntangiveis, {"02", "04", "07"}.ToList, {"028102", "028104", "028107"}.ToList, {"27", "44"}.ToList)

            ''receb transf capital 
            Dim LstPbsTrCap As List(Of String) = {"10", "11", "15"}.ToList()
            ' From 2023 the prefix 09 is added to the capital-transfer receipts.
            If AnoEconomico >= 2023 Then LstPbsTrCap.Add("09")
            PreencheSubLinhasFFClassif(LstDados, TipoItem.RecebTransfCapital, LstPbsTrCap, {"017"}.ToList, {"2"}.ToList)


            ' The current balance uses Mes, while the prior one is always month 12, with the last
            ' argument True instead of False.
            Dim LstDadosBalancete = GetDadosBalancete(IdEscola, AnoEconomico, Mes, UsaASE, False)
            Dim LstDadosBalanceteAnoAnterior = GetDadosBalancete(IdEscola, AnoEconomico - 1, 12, UsaASE, True)
            PreencheValoresDoBalancete(LstDados, LstDadosBalancete, LstDadosBalanceteAnoAnterior, AnoEconomico, Mes)

            ''col 2017
            If AnoEconomico - 1 = 2017 Then
                AtualizaColunaAno2017(LstDados, IdEscola, AnoEconomico - 1, 12, UsaASE)
            End If

            ' Totals run after all sublines and trial-balance values are in place, and before any
            ' block removal.
            CalculaTotais(LstDados)
            RetirarValoresColunas(LstDados)


            If RetirarLinhasSemValores Then
                ' Only these twelve blocks may be dropped when they have no values; every other
                ' block stays even when empty.
                Dim LstTpItemARetirarNaoTemValores = {TipoItem.PagamentosRespeitantes,
                                                      TipoItem.PagmtoAtivosFixosTangiveis,
                                                      TipoItem.PagmtoAtivosIntangiveis,
                                                      TipoItem.PagmtoPropriedadesInvestimento,
                                                      TipoItem.PagmtoInvestimentosFinanceiros,
                                                      TipoItem.PagmtoOutrosAtivos,
                                                      TipoItem.RecebimentosProvenientes,
                                                      TipoItem.RecebAtivosFixosTangiveis,
                                                      TipoItem.RecebAtivosIntangiveis,
                                                      TipoItem.RecebPropriedadesInvestimento,
                                                      TipoItem.recebInvestimentosFinanceiros,
                                                      TipoItem.RecebOutrosAtivos
                                                     }.ToList
                RemoveBlocoSeNaoTemValores(LstDados, LstTpItemARetirarNaoTemValores)
            End If


            ' Classification codes are reformatted last, after totals and removals have run on the
            ' original codes.
            OrganizaClassificacoes(LstDados, AnoEconomico)

            Return LstDados

        End Function

        ''' <summary>
        ''' Normalises each subline's economic classification into dotted groups and writes the new
        ''' code into its description; sublines with an empty code are left untouched.
        ''' </summary>
        Private Sub OrganizaClassificacoes(ByRef LstDados As List(Of Dados), AnoEconomico As Integer)

            ''limpar ponto dentro das classificacoes económicas e faz pad right ate ficar com 10 digitos

            For Each l In LstDados
                For Each sb In l.SubLinhas

                    Dim ClasA As String = sb.ClEconomica
                    If sb.ClEconomica = "" Then Continue For
                    ' This is always true when called from GetFluxosCaixa, which returns early for
                    ' years before 2018.
                    If AnoEconomico >= 2018 Then
                        If sb.ClEconomica.Contains("06.02.03") Then sb.ClEconomica = sb.ClEconomica.Replace("06.02.03", "06.03.01")
                    End If
                    ' PadRight never shortens the text. A code longer than 10 characters keeps
                    ' only its first 10 in the Substring calls below, and shorter codes are
                    ' zero-filled, which keeps those calls in range.
                    sb.ClEconomica = sb.ClEconomica.Replace(".", "").Replace(" ", "").PadRight(10, CChar("0"))
                    If AnoEconomico >= 2023 Then
                        ' For example, "06.02.03CI00" becomes "060301CI00", shown here as
                        ' "06.03.01CI00" and before 2023 as "06.03.01.CI.00". "01" becomes
                        ' "01.00.000000" here and "01.00.00.00.00" before 2023.
                        sb.ClEconomica = sb.ClEconomica.Substring(0, 2) & "." & sb.ClEconomica.Substring(2, 2) & "." & sb.ClEconomica.Substring(4, 2) & sb.ClEconomica.Substring(6, 2) & sb.ClEconomica.Substring(8, 2)
                    Else
                        sb.ClEconomica = sb.ClEconomica.Substring(0, 2) & "." & sb.ClEconomica.Substring(2, 2) & "." & sb.ClEconomica.Substring(4, 2) & "." & sb.ClEconomica.Substring(6, 2) & "." & sb.ClEconomica.Substring(8, 2)

                    End If

                    ' ClasA holds the code as it was before the 06.02.03 rewrite and the
                    ' formatting, so the description text carrying the old code receives the new
                    ' one.
                    sb.Descricao = sb.Descricao.Replace(ClasA, sb.ClEconomica)

                Next
            Next
        End Sub

        ''' <summary>
        ''' Returns debit minus credit, rounded to 2 decimals, of launches on accounts starting with
        ''' 071 or 072 up to month Mes; a positive result is a debit balance.
        ''' </summary>
        Private Function GetSaldoConta07(AnoEconomico As Integer, ByVal Mes As Integer, ByVal ApenasSaldosIniciais As Boolean) As Double

            Dim tbNaoImplementada = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim Prefix = tbNaoImplementada._NomeTabelaPCampos
            Dim TbLancNImp = tbNaoImplementada._NomeTabela
            ' The key and AnulacaoDePK columns are selected alongside the amounts because
            ' GetLancamentosSemAnulacoes works on the built launch list below.
            Dim SqlL As String = "SELECT " & Prefix & "ValorDebito," & Prefix & "ValorCredito," & Prefix & "DataLancamento," & Prefix & "PK_LancamentoPOC," & Prefix & "AnulacaoDePK_LancamentoPOC FROM " & TbLancNImp & " WHERE LEFT(" & Prefix & "ContaPoc,3) IN('071','072') "

            ' With ApenasSaldosIniciais set, only launches of the initial-balance type are summed.
            If ApenasSaldosIniciais Then SqlL += "AND " & Prefix & "CodigoTipoLancamento='" & OrigemLancamento.SALDOSINICIASV2.NomeReduzido & "' "

            ' For years after 2018 no year condition is added, so every 071/072 row of the table
            ' returned for AnoEconomico is read.
            If AnoEconomico <= 2018 Then
                SqlL += "AND " & Prefix & "anoeconomico=" & AnoEconomico
            End If


            Dim dtLancCab As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlL, MilaLia.Core.SQL.EmptyParam)

            Dim SvConta As New ContasService()
            Dim LstLancCompletos = SvConta.BuildDTOLancamentoPOC_v2(Nothing, dtLancCab)
            LstLancCompletos = ContasService.GetLancamentosSemAnulacoes(LstLancCompletos)
            ' Only the month is compared, not the year, so with Mes = 12 every launch read is
            ' kept.
            LstLancCompletos = LstLancCompletos.FindAll(Function(x) x._DataLancamento.Month <= Mes)

            Return UtilService.Arredonda(LstLancCompletos.Sum(Function(x) x._ValorDebito - x._ValorCredito), 2)

        End Function

    End Class

End Namespace
