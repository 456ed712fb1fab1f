' Handles analytic cost accounting for ledger postings and keeps logs of when salary postings and
' analytic year-end closings were saved. ProcessaContasPOCAnaliticaSASE takes a posting on an
' account starting with "6" and an analytic distribution, such as the single-line one built by
' ProcessaCentroCustosSASE. It splits the posting's value across the analytic lines and passes the
' result to ProcessaLancamentosPOCAnalitica. The log table D_POCECargaHorariaPessoalLancamLOG is
' written by GravaLogLancamentosVencimento and read back to decide whether postings must be
' recalculated. GravaLOGEncerramentoAnalitica and GetLOGEncerramentoAnalitica must build the same
' TipoLOG text for a closing to be found.
Imports System.Linq
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class ContabilidadeAnaliticaService

        ''' <summary>
        ''' Spreads one posting's value evenly over the lines of an analytic distribution and
        ''' returns the postings produced by ProcessaLancamentosPOCAnalitica. The analytic object is
        ''' filled in with the posting's account, signed value, year and key before that call, so
        ''' the caller sees those values afterwards. Only postings on accounts starting with "6" are
        ''' handled. Without an analytic object the result is an empty list.
        ''' </summary>
        Function ProcessaContasPOCAnaliticaSASE(
                                 IdEscola As Integer,
                                 AnoEconomico As Integer,
                                 ByRef Analitica As DALDTOs.DTOAnalitica,
                                 TipoTab As IdentificadorTabela,
                                 Id As Integer,
                                 Lancamento As DALDTOs.DTOLancamentoContaPOC,
                                 CodigoOrigemLancamento As String) As List(Of DALDTOs.DTOLancamentoContaPOC)

            Dim L As New List(Of DALDTOs.DTOLancamentoContaPOC)

            ' Postings on any other account give an empty list, so nothing is distributed for
            ' them.
            If Lancamento._ContaPOC.StartsWith("6") = False Then Return L
            If Analitica Is Nothing Then Return L
            If L Is Nothing Then Return L

            Dim ContasSrv As New ContasService

            Dim LinhasAnalitica = Analitica.GetLinhasInfoAnalitica()

            'Obter o valor do lancamento
            Dim VaEstorno As Boolean = False
            Dim TotalValorLancamento As Double = Lancamento._ValorDebito
            ' A posting with only a credit counts as a reversal and is spread as a negative
            ' amount. For example, debit 0 and credit 50 gives -50 with VaEstorno True. If both
            ' sides are zero, the total is 0 and there is no reversal. If the debit is non-zero,
            ' the debit is used and any credit is ignored.
            If Lancamento._ValorDebito = 0 And Lancamento._ValorCredito > 0 Then
                VaEstorno = True
                TotalValorLancamento = -Lancamento._ValorCredito
            End If


            ' The total is rounded to 2 decimals before the split, so every line's share comes
            ' from the rounded value.
            TotalValorLancamento = UtilService.Arredonda(TotalValorLancamento, 2)

            For Each linha In LinhasAnalitica

                ' Each line gets an equal, unrounded share. For example, 100 over 3 lines gives
                ' 33.333… on each line. The lines and the total are then passed to
                ' TrataCasasDecimais. With no lines the loop body never runs, so there is no
                ' division by zero.
                linha.Custo = TotalValorLancamento / LinhasAnalitica.Count
            Next

            TrataCasasDecimais(LinhasAnalitica, TotalValorLancamento)
            ' These assignments replace whatever the caller had set in the analytic object. This
            ' includes the sign from the reversal case above.
            Analitica.Conta = Lancamento._ContaPOC
            Analitica.Valor = TotalValorLancamento
            Analitica.Ano = AnoEconomico
            Analitica.IdLancamentoPOC = Lancamento._PKLancamentoConta

            ' The analytic object's own date is passed as the posting date, and VaEstorno carries
            ' the reversal case forward.
            L = ProcessaLancamentosPOCAnalitica(AnoEconomico, Analitica.Data, Analitica, TipoTab, Id, CodigoOrigemLancamento, VaEstorno)
            Return L

        End Function


        ''' <summary>
        ''' Loads every ledger posting that points to record IdTabela through the identifier column
        ''' for TipoIdent. The search uses the posting table for the given year, optionally keeps
        ''' only the listed posting types, and returns the rows in ascending primary-key order. An
        ''' IdTabela of zero or an identifier with no column name gives an empty list.
        ''' </summary>
        Public Function GetLancamentoContaPOCGenerico(TipoIdent As IdentificadorTabela, IdTabela As Integer,
                                                      LTiposLancamentos As List(Of String),
                                                      AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)

            Dim L As New List(Of DTOLancamentoContaPOC)

            If IdTabela = 0 Then Return L

            Dim NomeColuna As String = GetNomeColunaIdentificador(TipoIdent)

            Dim StrTiposMov As String = ""

            ' The table name and its column prefix both depend on the year, so every column
            ' reference below is built from Tab.
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            If NomeColuna = "" Then Return L

            Dim ContasService As New ContasService()

            Dim DcContasIdx = ContasService.GetContas(1, False, AnoEconomico)

            If LTiposLancamentos IsNot Nothing AndAlso LTiposLancamentos.Count > 0 Then

                ' Type codes are placed in the SQL text as an IN list. A Nothing or empty list
                ' adds no filter, so postings of every type are returned.
                StrTiposMov = "AND " & Tab._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LTiposLancamentos) & " "

            End If

            Dim Query = DALContab.DB.Select(
                Tab._NomeTabelaPCampos & "*"
            ).From(
                    Tab._NomeTabela
            ).BuildSqlStatement()

            ' The WHERE clause is added as text after the built SELECT, while the record id is
            ' sent as the @IdTabela parameter.
            Query &= "WHERE " & NomeColuna & "=@IdTabela "

            Query &= StrTiposMov

            Query &= "ORDER BY " & Tab._NomeTabelaPCampos & "PK_LancamentoPOC ASC"

            Dim Res = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("IdTabela", IdTabela))

            Dim DContas = DcContasIdx.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

            For Each R As DataRow In Res.Rows

                L.Add(ContasService.BuildDTOLancamentoPOC(DContas, R))

            Next

            Return L

        End Function

        ''' <summary>
        ''' Builds a one-line analytic distribution that puts the whole value on a sector cost
        ''' centre. The sector id picks the centre, and the date-adjusted year picks the account
        ''' code format. From AnoEcon 2018 onward the codes have six digits instead of five. The
        ''' returned object keeps AnoEconomico itself; the shifted year only chooses codes.
        ''' </summary>
        Function ProcessaCentroCustosSASE(
                AnoEconomico As Integer,
                Data As Date,
                Valor As Double,
                IdSetor As Integer) As DTOAnalitica

            Dim AnoEcon As Integer = AnoEconomico

            ' Dates from January to August count toward the previous year. For example,
            ' AnoEconomico 2018 in March gives AnoEcon 2017 and five-digit codes, while October
            ' keeps 2018 and six-digit codes.
            If Data.Month <= 8 Then AnoEcon -= 1

            ' Setor is added to the cost code to form the level-5 account. For example, IdSetor 21
            ' with AnoEcon 2019 gives ContaCusto "951029" and ContaPOC "9510293".
            Dim Setor = "3"
            Dim ContaDivida = ""
            Dim ContaCusto = ""
            Dim ContaPOC = ""
            Dim NomeCentroCusto = ""

            Dim NomeRubrica = "Funcionamento"

            ' Each branch sets the same four values from a list of sector ids. Any id not listed,
            ' including 0, falls through to the final Else branch.
            If IdSetor.IsIn(20, 21, 22) Then

                ContaCusto = "95102"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951029"

                End If
                ContaDivida = ContaCusto
                NomeCentroCusto = "ASE - Refeitório"
                ContaPOC = ContaDivida & Setor

            ElseIf IdSetor.IsIn(10, 11, 12, 13) Then

                ContaCusto = "95103"
                NomeCentroCusto = "ASE - Bufete"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951031"
                    ' From 2018, ids 11 and 15 get their own codes ending in 9 and a name suffix,
                    ' while the rest of their group uses the code ending in 1. Before 2018 the
                    ' whole group shares one code.
                    If IdSetor = 11 Then
                        ContaCusto = "951039"
                        NomeCentroCusto &= " (Géneros)"
                    End If
                End If
                ContaDivida = ContaCusto
                ContaPOC = ContaDivida & Setor

            ElseIf IdSetor.IsIn(14, 15, 16, 17, 18, 19) Then

                ContaCusto = "95104"
                NomeCentroCusto = "ASE - Papelaria"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951041"
                    If IdSetor = 15 Then
                        ContaCusto = "951049"
                        NomeCentroCusto &= " (Produtos)"
                    End If
                End If
                ContaDivida = ContaCusto
                ContaPOC = ContaDivida & Setor

            ElseIf IdSetor.IsIn(27) Then

                ContaCusto = "95105"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951059"
                End If
                ContaDivida = ContaCusto
                NomeCentroCusto = "ASE - Transportes Escolares"
                ContaPOC = ContaDivida & Setor

            ElseIf IdSetor.IsIn(23, 24, 25, 26, 87, 88, 89, 90, 91, 92) Then

                ContaCusto = "95106"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951069"
                End If
                ContaDivida = ContaCusto
                NomeCentroCusto = "ASE - Seguro escolar"
                ContaPOC = ContaDivida & Setor

            ElseIf IdSetor.IsIn(28, 29) Then

                ContaCusto = "95107"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951079"
                End If
                ContaDivida = ContaCusto
                NomeCentroCusto = "ASE - Leite escolar"
                ContaPOC = ContaDivida & Setor

            Else

                ContaCusto = "95101"
                If AnoEcon >= 2018 Then
                    ContaCusto = "951019"
                End If
                ContaDivida = ContaCusto
                NomeCentroCusto = "ASE - Auxílios económicos"
                ContaPOC = ContaDivida & Setor

            End If

            ' The distribution starts with no lines and gets exactly one below, carrying the full
            ' Valor.
            Dim Analitica As New DTOAnalitica(0, "", Data, "", Valor, New List(Of DTOAnalitica.Linha), AnoEconomico, 0, 0, 0, 0, 0)

            Analitica.Ano = AnoEconomico
            Analitica.Data = Data
            Analitica.Valor = Valor

            'Adicionar linha

            Dim L As New DTOAnalitica.Linha

            'Nivel 1
            L.CodNivel1 = "95"
            L.Nivel1 = "Accao Social Escolar"

            'Nivel 2
            L.CodNivel2 = "951"
            L.Nivel2 = "ASE - setores e programas"

            'Nivel 3
            L.CodNivel3 = ContaCusto
            L.Nivel3 = NomeCentroCusto

            'Nivel 4
            L.CodNivel4 = ContaDivida
            L.Nivel4 = ""

            'Nivel 5
            L.CodNivel5 = ContaPOC
            L.Nivel5 = NomeRubrica


            ' The single line covers every teaching type and reflects to "90153", which is one of
            ' the accounts listed in GetContasRefletidas.
            L.TipoEnsino = TipoEnsino.Todos

            ' The analytic account is the level-5 code, meaning the cost code with Setor added at
            ' the end.
            L.ContaAnalitica = L.CodNivel5
            L.ContaRefletida = "90153"
            L.Valor = Valor

            Analitica.AdicionaLinhaAnalitica(L)

            Return Analitica

        End Function

        ''' <summary>
        ''' Returns the fixed list of 30 reflected accounts: six groups, each with five codes that
        ''' differ only in the last digit, 1 to 5.
        ''' </summary>
        Function GetContasRefletidas() As List(Of String)

            Dim L As New List(Of String)

            L.AddRange(New String() {"90111", "90112", "90113", "90114", "90115"})
            L.AddRange(New String() {"901411", "901412", "901413", "901414", "901415"})
            L.AddRange(New String() {"901421", "901422", "901423", "901424", "901425"})
            L.AddRange(New String() {"90151", "90152", "90153", "90154", "90155"})
            L.AddRange(New String() {"90161", "90162", "90163", "90164", "90165"})
            L.AddRange(New String() {"90191", "90192", "90193", "90194", "90195"})

            Return L


        End Function


        ''' <summary>
        ''' The list is rebuilt on every call, and the match is exact and case-sensitive against
        ''' those 30 codes.
        ''' </summary>
        Function IsContaRefletida(ContaPOC As String) As Boolean

            Return GetContasRefletidas.Contains(ContaPOC)

        End Function

        ''' <summary>
        ''' Records how many postings were saved for a workload record and stamps the row with the
        ''' current time. GetDataGravacaoLancamentosVencimentos later compares against that time. A
        ''' key of zero writes nothing.
        ''' </summary>
        Sub GravaLogLancamentosVencimento(FkCargaHorariaPessoal As Integer, TotalLancados As Integer, UtilizadorLOG As String)

            If FkCargaHorariaPessoal = 0 Then Exit Sub

            Dim R As New DALContab.D_POCECargaHorariaPessoalLancamLOG
            R.Fk_CargaHorariaPessoal = FkCargaHorariaPessoal
            R.NumLancamentos = TotalLancados
            R.DataGravacao = Date.Now
            R.Save(UtilizadorLOG)

        End Sub

        ''' <summary>
        ''' Returns the latest save time logged for the workload record. The date 1900-01-01 is
        ''' returned both when the table comes back empty and as the default handed to Try. That old
        ''' date makes any real change date look newer.
        ''' </summary>
        Function GetDataGravacaoLancamentosVencimentos(FkCargaHorariaPessoal As Integer) As Date

            Dim R = DALContab.DB.Select(
                "MAX (" & DALContab.D_POCECargaHorariaPessoalLancamLOG.Columns.DataGravacao & ") AS DataGravacao"
            ).From(
                DALContab.D_POCECargaHorariaPessoalLancamLOG.Schema
            ).Where(
                DALContab.D_POCECargaHorariaPessoalLancamLOG.Columns.Fk_CargaHorariaPessoal
            ).IsEqualTo(FkCargaHorariaPessoal).ExecuteDataSet().Tables(0)

            If R.Rows.Count = 0 Then Return New Date(1900, 1, 1)

            Return R.Rows(0).Try("DataGravacao", New Date(1900, 1, 1))

        End Function

        ''' <summary>
        ''' Returns True when the workload for the month changed after postings were last logged.
        ''' The later of the two change dates is compared with the last save. For example, changes
        ''' logged on day 10 and day 12 with a save on day 11 give True. With no save logged, the
        ''' 1900 fallback makes any later change give True.
        ''' </summary>
        Function VeSePrecisaRecalcularLancamentosVencimentos(Ano As Integer, Mes As Integer) As Boolean

            'Obter data de gravacao
            Dim DesvioAlteracaoLancamentosVencimento = DevDataGravacaoAlteracaoCargaHoraria(Ano, Mes)
            Dim DataAlteracao = DesvioAlteracaoLancamentosVencimento.Item1
            Dim DataAlteracao2 = DesvioAlteracaoLancamentosVencimento.Item2

            Dim DataModificacaoCargaHoraria = DataAlteracao 'Assume a primeira data para conteudo inicial
            If DataAlteracao2 > DataAlteracao Then
                DataModificacaoCargaHoraria = DataAlteracao2
            End If

            'Obter data da última gravação de lancamentos
            Dim FkCargaHorariaPessoal = DevIdCargaHorariaPessoal(Ano, Mes)

            Dim DataUltimaGravacao = GetDataGravacaoLancamentosVencimentos(FkCargaHorariaPessoal)

            'Se a data de gravacao dos lancamentos for anterior à data de ultima modificacao da carga horaria, deverão recalcular-se os lancamentos
            If DataModificacaoCargaHoraria > DataUltimaGravacao Then

                Return True

            Else

                Return False

            End If

        End Function

        ''' <summary>
        ''' One matching log row is enough, so only the first is requested.
        ''' </summary>
        Function ExisteGravacaoLancamentosVencimentos(FkCargaHorariaPessoal As Integer) As Boolean
            Dim R = DALContab.DB.Select(
                    "TOP 1 " & DALContab.D_POCECargaHorariaPessoalLancamLOG.Columns.DataGravacao
            ).From(DALContab.D_POCECargaHorariaPessoalLancamLOG.Schema).Where(DALContab.D_POCECargaHorariaPessoalLancamLOG.Columns.Fk_CargaHorariaPessoal).IsEqualTo(FkCargaHorariaPessoal).ExecuteDataSet().Tables(0)
            Return R.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Returns the digit in a fixed position of a code beginning with "9" that matches one of
        ''' the known patterns, and 0 otherwise. For example, "91312345678" has 11 characters and
        ''' starts with "913", so character 2 gives 3. A 13-character code starting with "94203"
        ''' returns its sixth character.
        ''' </summary>
        Function GetIdNivelCodigoConta(CodigoConta9 As String) As Integer

            If CodigoConta9 Is Nothing Then Return 0
            If CodigoConta9.StartsWith("9") = False Then Return 0

            ' Because the whole string must pass IsNumeric, the characters read below are digits,
            ' so CInt can convert them.
            If IsNumeric(CodigoConta9) = False Then Return 0

            ' Left returns the whole string when it is shorter than 3 characters. Combined with
            ' the length check, short codes simply fail to match.
            If CodigoConta9.Length = 11 And Left(CodigoConta9, 3).IsIn("911", "912", "913", "914", "915") Then
                Dim Nivel As String = CodigoConta9(2)
                Return CInt(Nivel)
            End If

            If CodigoConta9.Length = 13 And Left(CodigoConta9, 5).IsIn("94101", "94102", "94103", "94104", "94105", "94106", "94199") Then
                Dim Nivel As String = CodigoConta9(5)
                Return CInt(Nivel)
            End If

            If CodigoConta9.Length = 13 And Left(CodigoConta9, 5).IsIn(
                                "94201", "94202", "94203", "94204", "94205", "94206", "94207", "94208", "94209", "94210", "94211", "94299"
                ) Then
                Dim Nivel As String = CodigoConta9(5)
                Return CInt(Nivel)
            End If

            ' Six-character codes starting with "95" return 0, which is also what any unmatched
            ' code returns.
            If CodigoConta9.StartsWith("95") And CodigoConta9.Length = 6 Then Return 0

            ' For example, "991234" returns character 4, which is 3.
            If CodigoConta9.StartsWith("9912") And CodigoConta9.Length = 6 Then
                Dim Nivel As String = CodigoConta9(4)
                Return CInt(Nivel)
            End If

            ' Seven-character codes in this family return their sixth character. For example,
            ' "9610347" returns 4.
            If CodigoConta9.Length = 7 And Left(CodigoConta9, 5).IsIn("96101", "96102", "96103", "96104", "96105", "96106", "96107", "96108", "96199") Then
                Dim Nivel As String = CodigoConta9(5)
                Return CInt(Nivel)
            End If

            Return 0

        End Function

        ''' <summary>
        ''' Maps analytic account codes to descriptions. From 2020 onward the map comes from
        ''' PlanoAnaliticoService. For earlier years it holds fixed reflected-account entries
        ''' followed by the results of six queries over the cost hierarchy tables. Because query
        ''' rows are added only when their code is still missing, the fixed entries and earlier
        ''' queries take precedence.
        ''' </summary>
        Function GetDescricaoContasAnalitica(AnoEconomico As Integer) As Dictionary(Of String, String)

            If AnoEconomico >= 2020 Then

                Dim ContasSrv As New PlanoAnaliticoService
                Return ContasSrv.GetDcContaDescricaoAno(AnoEconomico)

            Else
                Dim D As New Dictionary(Of String, String)

                D.Add("9011", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("90141", "Custos reais refletidos - Atividades auxiliares")
                D.Add("90142", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("9015", "Custos reais refletidos - Ação Social Escolar")
                D.Add("9016", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("9019", "Custos reais refletidos-Custos não imputados")

                D.Add("90111", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("901411", "Custos reais refletidos - Atividades auxiliares")
                D.Add("901421", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("90151", "Custos reais refletidos - Ação Social Escolar")
                D.Add("90161", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("90191", "Custos reais refletidos-Custos não imputados")

                D.Add("90112", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("901412", "Custos reais refletidos - Atividades auxiliares")
                D.Add("901422", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("90152", "Custos reais refletidos - Ação Social Escolar")
                D.Add("90162", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("90192", "Custos reais refletidos-Custos não imputados")

                D.Add("90113", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("901413", "Custos reais refletidos - Atividades auxiliares")
                D.Add("901423", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("90153", "Custos reais refletidos - Ação Social Escolar")
                D.Add("90163", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("90193", "Custos reais refletidos-Custos não imputados")

                D.Add("90114", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("901414", "Custos reais refletidos - Atividades auxiliares")
                D.Add("901424", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("90154", "Custos reais refletidos - Ação Social Escolar")
                D.Add("90164", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("90194", "Custos reais refletidos-Custos não imputados")

                D.Add("90115", "Custos reais refletidos - Atividade principal - Ensino")
                D.Add("901415", "Custos reais refletidos - Atividades auxiliares")
                D.Add("901425", "Custos reais refletidos - Atividades de apoio aos utentes")
                D.Add("90155", "Custos reais refletidos - Ação Social Escolar")
                D.Add("90165", "Custos reais refletidos - Projetos e outras atividades")
                D.Add("90195", "Custos reais refletidos-Custos não imputados")

                'Escola - Nível de ensino
                Dim Query As String = "SELECT DISTINCT CASE WHEN (nivelensino = 1) THEN '911' ELSE CASE WHEN (nivelensino = 2) THEN '912' ELSE CASE WHEN (nivelensino = 3) "
                Query &= "THEN '913' ELSE CASE WHEN (nivelensino = 4) THEN '914' ELSE CASE WHEN (nivelensino = 5) THEN '915' ELSE '' END END END END END + D_POCEEscola.CodigoPOCEscola + D_POCEEscolaTipoEnsino.CodigoPOCTipoEnsino + D_POCEEscolaTipoEnsinoCustos.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCEEscola.NomeEscola + ' - ' + D_POCEEscolaTipoEnsino.DescricaoTipoEnsino + ' - ' + D_POCEEscolaTipoEnsinoCustos.NomeCusto AS Descricao "
                Query &= "FROM D_POCEEscola INNER JOIN "
                Query &= "D_POCEEscolaTipoEnsino ON D_POCEEscola.PK_PoceEscola = D_POCEEscolaTipoEnsino.FK_POCEEscola INNER JOIN "
                Query &= "D_POCEEscolaTipoEnsinoCustos ON D_POCEEscolaTipoEnsino.PK_PoceEscolaTipoEnsino = D_POCEEscolaTipoEnsinoCustos.FK_POCEEscolaTipoEnsino "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                ' The remaining queries follow the same pattern, joining one hierarchy's code
                ' parts into Codigo and its names into Descricao.
                Query = "SELECT DISTINCT D_POCECustAuxTipoEnsino.CodigoPOCESeguncoNivel + CodigoPOCTipoEnsino + D_POCECustAuxTipoEnsEscola.CodigoPOCTipoEnsEscola + D_POCECustAuxTipoEnsEscolaCusto.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCECustAuxTipoEnsino.DescricaoTipoEnsino + ' - ' + D_POCECustAuxTipoEnsEscola.NomeEscola + ' - ' + D_POCECustAuxTipoEnsEscolaCusto.NomeCusto AS Descricao "
                Query &= "FROM D_POCECustAuxTipoEnsino INNER JOIN "
                Query &= "D_POCECustAuxTipoEnsEscola ON  "
                Query &= "D_POCECustAuxTipoEnsino.PK_PoceCustAuxTipoEnsino = D_POCECustAuxTipoEnsEscola.FK_PoceCustAuxTipoEnsino INNER JOIN "
                Query &= "D_POCECustAuxTipoEnsEscolaCusto ON "
                Query &= "D_POCECustAuxTipoEnsEscola.PK_PoceCustAuxTipoEnsEscola = D_POCECustAuxTipoEnsEscolaCusto.FK_PoceCustAuxTipoEnsEscola "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                Query = "SELECT DISTINCT D_POCECustUtenteTipoEnsino.CodigoPOCESeguncoNivel + CodigoPOCTipoEnsino + D_POCECustUteTipoEnsEscola.CodigoPOCTipoEnsEscola + D_POCECustUteTipoEnsEscolaCusto.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCECustUtenteTipoEnsino.DescricaoTipoEnsino + ' - ' + D_POCECustUteTipoEnsEscola.NomeEscola + ' - ' + D_POCECustUteTipoEnsEscolaCusto.NomeCusto AS Descricao "
                Query &= "FROM D_POCECustUtenteTipoEnsino INNER JOIN "
                Query &= "D_POCECustUteTipoEnsEscola ON  "
                Query &= "D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsino = D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsino INNER JOIN "
                Query &= "D_POCECustUteTipoEnsEscolaCusto ON  "
                Query &= "D_POCECustUteTipoEnsEscola.PK_PoceCustUteTipoEnsEscola = D_POCECustUteTipoEnsEscolaCusto.FK_PoceCustUteTipoEnsEscola "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                ' Sector codes have only two parts: the sector code followed by the cost code.
                Query = "SELECT DISTINCT D_POCEASESetor.CodigoPOCSetor + D_POCEASESetorCusto.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCEASESetor.DescricaoSetor + ' - ' + D_POCEASESetorCusto.NomeCusto AS descricao "
                Query &= "FROM D_POCEASESetor INNER JOIN "
                Query &= "D_POCEASESetorCusto ON D_POCEASESetor.PK_PoceAseSetor = D_POCEASESetorCusto.FK_PoceAseSetor "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                Query = "SELECT DISTINCT D_POCEOutrasAtiv.CodigoPOCESeguncoNivel + CodigoPOCAtividade + D_POCEOutrasAtivTipoEnsino.CodigoPOCOutraAtivTipoEns + D_POCEOutrasAtivTipoEnsCusto.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCEOutrasAtiv.DescricaoAtividade + ' - ' + D_POCEOutrasAtivTipoEnsino.NomeNivelEnsino + ' - ' + D_POCEOutrasAtivTipoEnsCusto.NomeCusto AS Descricao "
                Query &= "FROM  D_POCEOutrasAtiv INNER JOIN "
                Query &= "D_POCEOutrasAtivTipoEnsino ON D_POCEOutrasAtiv.PK_PoceOutraAtiv = D_POCEOutrasAtivTipoEnsino.FK_PoceOutraAtiv INNER JOIN "
                Query &= "D_POCEOutrasAtivTipoEnsCusto ON D_POCEOutrasAtivTipoEnsino.PK_PoceOutraAtivTipoEnsino = D_POCEOutrasAtivTipoEnsCusto.FK_PoceOutraAtivTipoEnsino "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                Query = "SELECT DISTINCT D_POCECustosNaoImput.CodigoPOCESeguncoNivel + D_POCECustosNaoImput.CodigoPOCTipoCusto + D_POCECustosNaoImputTipoEnsino.CodigoPOCCustoNaoImputTipoEns + D_POCECustosNaoImputTipoEnsCusto.CodigoPOCCusto AS Codigo, "
                Query &= "D_POCECustosNaoImput.DescricaoTipoCusto + ' - ' + D_POCECustosNaoImputTipoEnsino.NomeNivelEnsino + ' - ' + D_POCECustosNaoImputTipoEnsCusto.NomeCusto AS Descricao "
                Query &= "FROM D_POCECustosNaoImput INNER JOIN "
                Query &= "D_POCECustosNaoImputTipoEnsino ON  "
                Query &= "D_POCECustosNaoImput.PK_PoceCustoNaoImputado = D_POCECustosNaoImputTipoEnsino.FK_PoceCustoNaoImputado INNER JOIN "
                Query &= "D_POCECustosNaoImputTipoEnsCusto ON  "
                Query &= "D_POCECustosNaoImputTipoEnsino.PK_PoceCustosNaoImputTipoEnsino = D_POCECustosNaoImputTipoEnsCusto.FK_PoceCustosNaoImputTipoEnsino "

                ConvertQueryToDescricaoContaAnalitica(Query, D)

                Return D
            End If

        End Function

        ''' <summary>
        ''' Runs a query with no parameters and adds each row's Codigo and Descricao to D. It relies
        ''' on every query exposing those two column names.
        ''' </summary>
        Private Sub ConvertQueryToDescricaoContaAnalitica(query As String, D As Dictionary(Of String, String))

            Dim Res = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            For Each R As DataRow In Res.Rows


                Dim Codigo = R.Try("Codigo", "")


                ' Codes already present are left as they are, so the same code from a later query
                ' never replaces an earlier description and Add never fails on a duplicate.
                If D.ContainsKey(Codigo) = False Then
                    D.Add(Codigo,
                          R.Try("Descricao", "")
                         )

                End If
            Next

        End Sub

        ''' <summary>
        ''' The TipoLOG text includes the closing year in parentheses. GetLOGEncerramentoAnalitica
        ''' searches for exactly this text, so the two must change together.
        ''' </summary>
        Public Sub GravaLOGEncerramentoAnalitica(AnoEconomico As Integer, AnoEncerramento As Integer, UtilizadorLOG As String)

            Dim US As New UtilService
            US.SaveRegistoLOG(AnoEconomico, "ENCERRAMENTO ANALITICA (" & AnoEncerramento & ")",
                                    "Encerramento da analitica do ano económico " & AnoEncerramento, Nothing, UtilizadorLOG)


        End Sub

        ''' <summary>
        ''' Returns a message with the date and time of the latest closing log for the year. If
        ''' there is no log, it falls back to the creation date of the first posting returned by
        ''' GetLancamentosEncerramentoAnaliticaV2. If neither exists, the result is an empty string.
        ''' </summary>
        Public Function GetLOGEncerramentoAnalitica(IdEscola As Integer, AnoEncerramento As Integer) As String

            'Pesquisar log - limpar lancamentos poc identificados com opções
            Dim R = DALContab.DB.Select(
                    "TOP 1 " & DALContab.D_LOG.Columns.CreatedOn & " As DATA"
             ).From(
                    DALContab.D_LOG.Schema
             ).Where(DALContab.D_LOG.Columns.TipoLOG
             ).IsEqualTo("ENCERRAMENTO ANALITICA" & " (" & AnoEncerramento & ")").OrderDesc(DALContab.D_LOG.Columns.CreatedOn
             ).ExecuteDataSet().Tables(0)

            If R.Rows.Count > 0 Then
                Dim DataEncerramento = R.Rows(0).Try("DATA", Date.MinValue)

                ' A row whose date reads as Date.MinValue gives an empty string instead of a
                ' message, and it does not fall through to the posting fallback.
                If DataEncerramento = Date.MinValue Then Return ""

                Return "Encerrado com sucesso dia " & DataEncerramento.ToString("dd-MM-yyyy") & " às " & DataEncerramento.ToString("HH:mm:ss")

            Else

                'Devemos considerar os registos de LOG
                Dim LancsEstimados = GetLancamentosEncerramentoAnaliticaV2(AnoEncerramento, IdEscola, True)

                If LancsEstimados.Count > 0 Then

                    ' Only the first returned posting is used, so the date shown depends on the
                    ' order GetLancamentosEncerramentoAnaliticaV2 returns.
                    Dim Lanc = LancsEstimados(0)

                    Return "Encerrado com sucesso dia " & Lanc._DataCriacaoRegisto.ToString("dd-MM-yyyy") & " às " & Lanc._DataCriacaoRegisto.ToString("HH:mm:ss")



                End If


                Return ""

            End If


        End Function

    End Class

End Namespace
