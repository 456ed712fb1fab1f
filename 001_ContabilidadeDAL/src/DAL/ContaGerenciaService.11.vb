' Builds the text of the minutes that approve a school's management account, and works out the
' date period that such an account covers. The minutes builder gathers totals from the balance
' sheet, the trial balance, the results statement and the budget performance map. It turns each
' total into words with PorExtenso and drops them by position into one Portuguese template. The
' three period helpers all start from the full calendar year and return it unchanged for years
' before 2021. Otherwise they narrow it with the start and end dates of the active account, of a
' given DTO, or of the account that ends on 31 December.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.MOD.ContaGerencia
Imports Inovar.MOD.Relatorios
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports i9.Repository

Namespace DAL
    Partial Public Class ContaGerenciaService


        ''' <summary>
        ''' Returns the finished minutes text, or an empty string when the account has no budget
        ''' state record. PBar is optional and is only used to report steps 1 to 4. DataInicio and
        ''' DataFim bound the balance sheet, trial balance and budget maps, but not the results
        ''' statement.
        ''' </summary>
        Public Function GetTextoParaAtaGerenciaNovaApartir2018(IdEscola As Integer, AnoEconomico As Integer,
                                                               DTO As DTOContaGerenciaDados,
                                                               NomeEscola As String, UsaSase As Boolean,
                                                               DataReuniao As String, PBar As ProgressReporter, DataInicio As Date, DataFim As Date,
                                                               ordemTrabalhos As String, outrosElementos As String) As String

            Dim UtilS As New UtilService
            Dim NomePresidente As String = ""
            Dim NomeVicePresidente As String = ""
            Dim NomeSecretario As String = ""

            ' The state record is looked up by FK_ContaGerencia equal to
            ' DTO.PK_ContaGerenciaDados. If no row is loaded it stays new, and the method stops
            ' before any query or progress report.
            Dim qCGEstado As New M_ContaGerenciaOrcamentoEstado(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, DTO.PK_ContaGerenciaDados)
            If qCGEstado.IsNew Then
                Return ""
            End If

            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, 5)
                PBar.ReportProgress(1, "", "Calcular valores, passo 1 de 4")
            End If

            Dim DiaPorExtenso As String = ""
            ' DataReuniao is read as day-month-year with hyphens. For example, "15-03-2023" splits
            ' into "15", "03" and "2023". The day and year are spelled out by PorExtenso2, and the
            ' month is turned into an integer for NomeDoMes. A string of five characters or fewer,
            ' or one that does not split into three parts, leaves DiaPorExtenso empty. A month
            ' part that is not numeric makes CType throw.
            If DataReuniao.Length > 5 Then
                Dim arrayData As String() = Split(DataReuniao, "-")
                If arrayData.Length = 3 Then
                    DiaPorExtenso = UtilS.PorExtenso2(arrayData(0)) & " dias do mês de " & UtilService.NomeDoMes(CType(arrayData(1), Integer)) & " de " & UtilS.PorExtenso2(arrayData(2))
                End If
            End If

            ' If several entries share a role, the last one in the list wins. A role with no entry
            ' leaves its name as an empty string in the minutes. Tipo_Cargo values 2 and 3 fill
            ' the vice-president and secretary names.
            For Each itemR As DTOContaGerenciaReponsavel In DTO.Relacao_Responsaveis
                Select Case itemR.Tipo_Cargo
                    Case DTOContaGerenciaReponsavel.TipoCargoENUM.PresidenteConselhoAdministracao
                        NomePresidente = itemR.Nome_Responsavel
                    Case 2
                        NomeVicePresidente = itemR.Nome_Responsavel
                    Case 3
                        NomeSecretario = itemR.Nome_Responsavel
                End Select
            Next


            If PBar IsNot Nothing Then
                PBar.ReportProgress(2, "", "Calcular valores, passo 2 de 4")
            End If


            Dim ServiceMapaBalanco As New SNCMapaBalanco
            ' The total asset, net equity and liability lines must all be in this list. Find
            ' returns Nothing for a missing line, and reading ValorN then throws.
            Dim lMapaBalanco As List(Of SNCMapaBalanco.Dados) = ServiceMapaBalanco.GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)

            Dim itemMapaBalanco As SNCMapaBalanco.Dados
            itemMapaBalanco = lMapaBalanco.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalAtivo.Codigo)
            Dim TotalAtivo As String = PorExtenso(itemMapaBalanco.ValorN)
            itemMapaBalanco = lMapaBalanco.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido.Codigo)
            Dim TotalPatrimonioLiquido As String = PorExtenso(itemMapaBalanco.ValorN)
            itemMapaBalanco = lMapaBalanco.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPassivo.Codigo)
            Dim TotalPassivo As String = PorExtenso(itemMapaBalanco.ValorN)

            If PBar IsNot Nothing Then
                PBar.ReportProgress(3, "", "Calcular valores, passo 3 de 4")
            End If


            Dim ServiceMB As New MapaBalanceteService
            Dim ItemAno As New AnoEconomicoConfService
            Dim pkAno As Integer = ItemAno.GetPKAnoEconomico(IdEscola, AnoEconomico)
            ' The trial balance key comes from the economic-year key and a month derived from
            ' DataInicio by DaMes13ParaBalancete, plus the same date range.
            Dim pkBalancete As Integer = ServiceMB.GetPKBalancete(IdEscola, pkAno, DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio), DataInicio, DataFim)
            Dim lp1 As List(Of DTOBalancetePOC) = ServiceMB.GetBalancetePOC(pkBalancete, AnoEconomico, True)
            ' Only accounts whose code starts with 6 or 7 are kept. Class 7 feeds the income total
            ' and class 6 feeds the expense total.
            Dim lp2 As List(Of DTOBalancetePOC) = lp1.FindAll(Function(x) Lists.IsIn(Left(x._ContaPoc, 1), "6", "7"))
            Dim lp3 As List(Of DTOBalancetePOC) = lp2.FindAll(Function(x) Left(x._ContaPoc, 1) = "7")
            Dim lp4 As List(Of DTOBalancetePOC) = lp2.FindAll(Function(x) Left(x._ContaPoc, 1) = "6")
            ' Income sums credit minus debit over class 7 accounts, and expense sums debit minus
            ' credit over class 6, each rounded to two decimals. For example, a class 7 account
            ' with credit 1000.50 and debit 200.25 adds 800.25. These two values fill placeholders
            ' {8} and {9}, the results-statement sentences.
            Dim TotalReceita As String = PorExtenso(UtilService.Arredonda(lp3.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2))
            Dim TotalDespesa As String = PorExtenso(UtilService.Arredonda(lp4.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2))

            Dim srv As New SNCMapaDemoResultadosService
            ' The results statement always runs from 1 January to 31 December of AnoEconomico,
            ' even when the period passed in is shorter.
            Dim l As List(Of SNCMapaDemoResultadosService.Dados) = srv.GetMapaDemoResultados(IdEscola, AnoEconomico, New Date(AnoEconomico, 1, 1), New Date(AnoEconomico, 12, 31))
            Dim d As SNCMapaDemoResultadosService.Dados
            d = l.Find(Function(x) x.CodDescricaoLinha = SNCMapaDemoResultadosService.DescricaoLinha.ResultLiquidoPeriodo.Codigo)
            Dim TotalResultado As String = PorExtenso(d.PeriodoN)

            If PBar IsNot Nothing Then
                PBar.ReportProgress(4, "", "Calcular valores, passo 4 de 4")
            End If

            Dim SDO As New DesempenhoOrcamentalService
            ' The budget performance map is the source of every remaining figure. Each Find below
            ' expects its line code to be present, since a missing line leaves Nothing and the
            ' next member access throws.
            Dim ldo As List(Of DTODesempenhoOrcamental) = SDO.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaSase, False, DataInicio, DataFim)
            Dim d2 As DTODesempenhoOrcamental
            d2 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.ReceitaTotal.NomeReduzido)
            ' The total is the sum of the RP, RG, UE and EMPR columns, rounded to two decimals.
            ' For example, 100 + 50 + 25 + 0 gives 175. It fills placeholder {11}.
            Dim ReceitaTotal As String = PorExtenso(UtilService.Arredonda(d2.RP + d2.RG + d2.UE + d2.EMPR, 2))
            Dim dTesB As DTODesempenhoOrcamental
            ' The treasury lines A to D are kept in their own variables because the receipts and
            ' payments totals below reuse them. d2 is overwritten at each step.
            dTesB = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaB.NomeReduzido)
            Dim FluxosAlheiosEntrada As String = PorExtenso(dTesB.FundosAlheios)
            d2 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaTotal.NomeReduzido)
            Dim DespesaTotal As String = PorExtenso(UtilService.Arredonda(d2.RP + d2.RG + d2.UE + d2.EMPR, 2))
            Dim dTesC As DTODesempenhoOrcamental
            dTesC = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaC.NomeReduzido)
            Dim FluxosAlheiosSaida As String = PorExtenso(dTesC.FundosAlheios)
            d2 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesOrcamentais1.NomeReduzido)
            Dim SaldoInicialO As String = PorExtenso(d2.Total)
            Dim dTesA As DTODesempenhoOrcamental
            dTesA = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaA.NomeReduzido)
            Dim SaldoInicialT As String = PorExtenso(dTesA.Total)
            d2 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesOrcamentais8.NomeReduzido)
            Dim SaldoFinalO As String = PorExtenso(d2.Total)
            Dim dTesD As DTODesempenhoOrcamental
            dTesD = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaD.NomeReduzido)
            Dim SaldoFinalT As String = PorExtenso(dTesD.Total)
            Dim d3 As DTODesempenhoOrcamental
            d3 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.Soma4.NomeReduzido)
            Dim d4 As DTODesempenhoOrcamental
            d4 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DevoluSaldoOperOrcamentais.NomeReduzido)
            ' Receipts are line Soma4 plus treasury B, minus treasury A, minus the return of
            ' budget balances. For example, 10000 + 500 - 300 - 200 gives 10000. The result fills
            ' placeholder {3}.
            Dim TotalRecebimento As String = PorExtenso(UtilService.Arredonda(d3.Total + dTesB.Total - dTesA.Total - d4.Total, 2))
            ' d4 is reused here for line Soma7 after its earlier value has been consumed. Payments
            ' are Soma7 plus treasury C, so 8000 + 400 gives 8400 for placeholder {4}.
            d4 = ldo.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.Soma7.NomeReduzido)
            Dim TotalPagamentos As String = PorExtenso(UtilService.Arredonda(d4.Total + dTesC.Total, 2))


            ' ordemTrabalhos is inserted verbatim between the approval paragraph and the closing
            ' sentence, with no separator added, so callers supply any line breaks it needs.
            ' Placeholders {0} to {20} are filled by position from the FormatWith argument list
            ' below, so reordering either side shifts values into the wrong sentences.
            Dim TextoAta As String = "Aos " & DiaPorExtenso.ToLower & ", reuniu o Conselho Administrativo da(o) " & "{19}" &
                    " com a presença de {0} - Presidente, {1} e {2} - Secretário." & vbNewLine & vbNewLine &
                    "Aberta a sessão, foram presentes os documentos de receita e de despesa relativos ao período de um de janeiro a trinta e um de dezembro de " &
                    UtilS.PorExtenso2(AnoEconomico).ToLower & ". " &
                    "Verificou-se que o total de receitas foi de {3} e que o total de despesas, incluindo o saldo, foi de {4}. " & vbNewLine & vbNewLine &
                    "No que concerne à análise do mapa ‘Balanço’ foi verificado que, à data final do exercício, o total do ativo corresponde a {5}, " &
                    "o total do património líquido é de {6} e o total do passivo é de {7}." & vbNewLine & vbNewLine &
                    "Pela análise à ‘Demonstração de resultados’, o total de rendimentos foi de {8} e o total de gastos foi de {9}. " &
                    "O resultado líquido do exercício apurado foi de {10}." & vbNewLine & vbNewLine &
                    "O mapa de desempenho orçamental permitiu apurar que o total de recebimentos de fontes de financiamento foi de {11} " &
                    "e o total de pagamentos foi de {12}. Relativamente a transações com fundos alheios, o total de recebimentos foi de {13} " &
                    "e o total de pagamentos foi de {14}." & vbNewLine & vbNewLine &
                    "Os saldos inicial e final de operações orçamentais foram, respetivamente, de {15} e de {16}." & vbNewLine & vbNewLine &
                    "Os saldos inicial e final de operações de tesouraria foram, respetivamente, de {17} e de {18}." & vbNewLine & vbNewLine &
                    "Verificou-se, assim, que todos os documentos entregues na gerência estavam em conformidade, tendo sido aprovada " &
                    "a Conta de Gerência a remeter ao Tribunal de Contas." & vbNewLine & vbNewLine &
                    "{20}" &
                    "Nada mais havendo a tratar, foi encerrada a sessão, da qual foi lavrada a presente ata que, depois de lida e aprovada, " &
                    "vai ser assinada pelos presentes."

            ' A non-empty outrosElementos replaces the whole second attendee fragment, including
            ' the role suffix, in placeholder {1}.
            Dim NomeVicePresidenteEnviado As String = NomeVicePresidente & " - Vice Presidente"
            If Not String.IsNullOrEmpty(outrosElementos) Then NomeVicePresidenteEnviado = outrosElementos

            'Presidente{0}, Vice{1}, Secretario{2}, Recebido{3}, Pagamento{4}, TAtivo{5}, TPatrLiq{6}, TPassivo{7}, TRendim{8}, TGastos{9}
            ' TResultado{10}, TRecFinanc{11}, TPagFinanc{12}, TRecFundosAlh{13}, TPagFundosAlh{14}, SaldoInicialOp{15}, SaldoFinalOp{16}, SaldoInicialTes{17}, SaldoFinalTes{18}

            TextoAta = TextoAta.FormatWith(NomePresidente, NomeVicePresidenteEnviado, NomeSecretario, TotalRecebimento, TotalPagamentos,
                                            TotalAtivo, TotalPatrimonioLiquido, TotalPassivo, TotalReceita, TotalDespesa,
                                            TotalResultado, ReceitaTotal, DespesaTotal, FluxosAlheiosEntrada, FluxosAlheiosSaida,
                                            SaldoInicialO, SaldoFinalO, SaldoInicialT, SaldoFinalT, NomeEscola, ordemTrabalhos)

            ' Placeholder {19} receives NomeEscola and {20} receives ordemTrabalhos, both taken
            ' from the last two FormatWith arguments.
            Return TextoAta

        End Function

        ''' <summary>
        ''' devolve o periodo de datas da gerencia ativa, se não há ativa deolve o ano inteiro
        ''' </summary>
        Public Function GetPeriodoGerenciaAtiva(IdEscola As Integer, AnoEconomico As Integer) As DTOPeriodoDatas
            ' The full calendar year is the default. It is returned as is for years before 2021
            ' and whenever no active account row is found.
            Dim p As New DTOPeriodoDatas(DateSerial(AnoEconomico, 1, 1), DateSerial(AnoEconomico, 12, 31))
            If AnoEconomico < 2021 Then
                Return p
            End If
            Dim strSql As String = DB.Select(M_ContaGerencia.Columns.DataInicio, M_ContaGerencia.Columns.DataTermo) _
                                                         .From(M_ContaGerencia.Schema) _
                                                         .InnerJoin(D_AnoEconomico.PK_AnoEconomicoColumn, M_ContaGerencia.FK_AnoEconomicoColumn) _
                                                         .BuildSqlStatement()
            ' The WHERE clause is appended as text to the built SELECT. School and year are bound
            ' as parameters, and only rows with Ativo equal to 1 match.
            strSql &= "Where " & M_ContaGerencia.FK_EscolaColumn.QualifiedName & "=@IdEscola And " & D_AnoEconomico.AnoColumn.QualifiedName & "=@AnoEconomico And " & M_ContaGerencia.AtivoColumn.QualifiedName & "=1"
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
            ' When several active rows match, the first row returned is used. The query has no
            ' ORDER BY, so which row comes first is not fixed.
            If dt.Rows.Count = 0 Then
                Return p
            Else
                Dim ln As DataRow = dt.Rows(0)
                ' A missing or null column comes back as Nothing, the default Date. The comparison
                ' then keeps that bound of the calendar year, and each bound is replaced on its
                ' own.
                Dim di As Date = DataRows.Try(Of Date)(ln, M_ContaGerencia.Columns.DataInicio, Nothing)
                If di <> Nothing Then
                    p.DataInicio = di
                End If
                Dim hdf As DateTime = DataRows.Try(Of DateTime)(ln, M_ContaGerencia.Columns.DataTermo, Nothing)
                If hdf <> Nothing Then
                    p.DataFim = hdf
                End If
                Return p
            End If
        End Function
        ''' <summary>
        ''' Needs no database access. It reads the period from the DTO's date strings, and returns
        ''' the full calendar year for years before 2021 or when Gerencia is Nothing.
        ''' </summary>
        Public Function GetPeriodoGerencia(Gerencia As DTOContaGerenciaDados, AnoEconomico As Integer) As DTOPeriodoDatas
            Dim p As New DTOPeriodoDatas(DateSerial(AnoEconomico, 1, 1), DateSerial(AnoEconomico, 12, 31))
            If AnoEconomico < 2021 Then
                Return p
            End If
            If Gerencia Is Nothing Then
                Return p
            End If
            ' Strings that IsDate rejects, including empty ones, leave that bound at the calendar
            ' year. Only valid strings are converted with CDateMinha.
            If IsDate(Gerencia.Data_Inicio) Then
                p.DataInicio = UtilService.CDateMinha(Gerencia.Data_Inicio)
            End If
            If IsDate(Gerencia.Data_Termo) Then
                p.DataFim = UtilService.CDateMinha(Gerencia.Data_Termo)
            End If
            Return p
        End Function
        ''' <summary>
        ''' devolve o periodo de datas da gerencia que termina a 31 dez
        ''' Se não há de termo a 31 dez devolve o ano inteiro
        ''' </summary>
        Public Function GetPeriodoGerenciaDataDezembro(IdEscola As Integer, AnoEconomico As Integer) As DTOPeriodoDatas
            ' Same default as the other helpers, so years before 2021 and years with no account
            ' ending on 31 December yield 1 January to 31 December.
            Dim p As New DTOPeriodoDatas(DateSerial(AnoEconomico, 1, 1), DateSerial(AnoEconomico, 12, 31))
            If AnoEconomico < 2021 Then
                Return p
            End If
            Dim strSql As String = DB.Select(M_ContaGerencia.Columns.DataInicio, M_ContaGerencia.Columns.DataTermo) _
                                                         .From(M_ContaGerencia.Schema) _
                                                         .InnerJoin(D_AnoEconomico.PK_AnoEconomicoColumn, M_ContaGerencia.FK_AnoEconomicoColumn) _
                                                         .BuildSqlStatement()
            ' Matches only an account whose DataTermo equals 31 December of AnoEconomico. For
            ' example, 2022 looks for a term date of 31 December 2022, passed as the @DataTermo
            ' parameter. There is no active-flag filter here.
            strSql &= "Where " & M_ContaGerencia.FK_EscolaColumn.QualifiedName & "=@IdEscola And " & D_AnoEconomico.AnoColumn.QualifiedName & "=@AnoEconomico" &
            " And " & M_ContaGerencia.DataTermoColumn.QualifiedName & "=@DataTermo"
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("IdEscola", IdEscola),
                                        SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataTermo", New Date(AnoEconomico, 12, 31)))
            If dt.Rows.Count = 0 Then
                Return p
            Else
                ' As with the active-account query, the first matching row wins. Null columns keep
                ' the default bounds, so DataFim normally ends up as 31 December either way.
                Dim ln As DataRow = dt.Rows(0)
                Dim di As Date = DataRows.Try(Of Date)(ln, M_ContaGerencia.Columns.DataInicio, Nothing)
                If di <> Nothing Then
                    p.DataInicio = di
                End If
                Dim hdf As DateTime = DataRows.Try(Of DateTime)(ln, M_ContaGerencia.Columns.DataTermo, Nothing)
                If hdf <> Nothing Then
                    p.DataFim = hdf
                End If
                Return p
            End If
        End Function

    End Class
End Namespace
