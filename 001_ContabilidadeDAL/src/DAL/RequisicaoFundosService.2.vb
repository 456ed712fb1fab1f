' Builds the rubric lines of a school's funds requisition as DTORequisicaoFundosRubrica objects.
' Each line holds a rubric, a funding source, an activity and amounts. Lines come either from a
' saved requisition or, for a new one, from the distinct rubric/source/activity combinations of
' earlier requisitions used as a template, with every amount set to zero. For a new requisition
' the previous month is worked out first, including additional-month codes above 12 and the step
' back into the previous economic year; that month's requisition keys are then looked up. When the
' template comes from an earlier year, funding source and activity keys are looked up again by
' number for the current year, and template-based lists are finished by
' CalculateAplicacaoVerbasBalancete.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports Milalia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class RequisicaoFundosService

        ''' <summary>
        ''' Retorna o qtdo. de dados provenientes da última requisição de fundos.
        ''' Para cada rubrica de contabilidade na requisição, retorna todas as fontes de financiamento e atividades possíveis para a rubrica selecionada.
        ''' </summary>
        ''' <param name="Ano">O ano económico com o formato YYYY (ex: 2013) da requisição actual</param>
        ''' <param name="Mes">O número do mês da requisição actual</param>
        Public Function GetRequisicaoFundosRubricas(IDRequisicao As Integer, IDEscola As Integer, Ano As Integer, Mes As Integer, fkFonteFCalcular As Integer?) As List(Of DTORequisicaoFundosRubrica)
            ' Gets one entry per row of DSRubricasReq, in the rubric and sub-alinea order of the
            ' query, and comes back empty when no source rows are found.
            Dim LReq As New List(Of DTORequisicaoFundosRubrica)

            'Se é ano economico de 2023 em diante.
            If (Ano >= 2023) Then
                'Redirecionar para o metodo novo que trata todas as melhorias relacionadas com 2023.
                Return GetRequisicaoFundosRubricas2023(IDRequisicao, IDEscola, Ano, Mes, fkFonteFCalcular)
            End If

            Dim TService As New TabelasService

            '0- Se a requisição vem a zero, vemos qual a última requisição da escola e usamos os dados dela como template
            Dim isNovaReq As Boolean = False
            ' A zero IDRequisicao marks a new requisition: its lines are copied from an earlier
            ' requisition with the amounts zeroed, instead of being read back with their saved
            ' values.
            If IDRequisicao = 0 Then isNovaReq = True

            Dim isReqMesAdicional As Boolean = False
            Dim isAnoAnterior As Boolean = False
            ' AnoAnterior starts equal to Ano, so for an existing requisition isAnoAnterior stays
            ' False and the stored keys are used unchanged.
            Dim AnoAnterior As Integer = Ano
            Dim MesAnterior As Integer = 0

            Dim LPK As New List(Of Integer)

            If IDRequisicao = 0 Then
                'Detectar se o mês anterior é um mês do ano anterior do ano actual
                Select Case Mes
                    ' January steps back to month 12 of the previous economic year.
                    Case 1
                        MesAnterior = 12
                        AnoAnterior = (Ano - 1)
                    Case Is > 12
                        ' Additional months (codes above 12) are first reduced to their normal
                        ' month by UtilService. The previous month is then written as a code with
                        ' a "2" prefix.
                        Dim NumMesNormal As Integer = UtilService.GetNumMesNormalDoMesAdicional(Mes)
                        Select Case NumMesNormal
                            Case 1
                                AnoAnterior = (Ano - 1)
                                ' Normal month 1 maps to code 212 of the previous year, that is
                                ' the "2" prefix followed by month 12.
                                MesAnterior = 212
                            Case Is <= 12
                                AnoAnterior = Ano
                                ' The code is built by joining text, not by arithmetic: normal
                                ' month 5 gives "2" & "4" = 24, and normal month 11 gives "2" &
                                ' "10" = 210.
                                MesAnterior = CInt("2" & (NumMesNormal - 1).ToString)
                            Case Else
                                ' For any other result both values are zero, and AnoAnterior 0
                                ' then makes isAnoAnterior True further down.
                                AnoAnterior = 0
                                MesAnterior = 0
                        End Select
                    Case Else
                        AnoAnterior = Ano
                        ' Any other normal month steps back by one within the same year, for
                        ' example 7 to 6.
                        MesAnterior = Mes - 1
                End Select

                ' The earlier period can hold several requisitions of the school. All their keys
                ' are collected and their lines merged by GetRubricasReqFundosNovaRequisicao.
                LPK = Me.GetListaPKRequisicaoFundos(IDEscola, AnoAnterior, MesAnterior)
            Else
                ' An existing requisition is read from its own key only.
                LPK.Add(IDRequisicao)
            End If

            ' True only when the source period lies in an earlier economic year. It decides
            ' whether funding source and activity keys must be found again by number for Ano.
            isAnoAnterior = AnoAnterior < Ano

            'Em 2017, alterou-se os numeros de origens de financiamento de 242 para 242zzz; de 280 para 282, mantendo as contas constantes da base de dados do Inovar, 
            '       pelo que os números de origens de financiamento presentes nas requisições tiradas no ano anterior teêm de ser "actualizados" para o novo numero de 242zzz ou 282

            '1- Se não, buscar rubricas da requisição especificada
            Dim DSRubricasReq As New DataSet
            If isNovaReq Then
                ' New requisitions get each distinct rubric, source and activity combination once,
                ' with the amount columns present but empty.
                DSRubricasReq = GetRubricasReqFundosNovaRequisicao(LPK)
            Else
                'Adicionar informação sobre Compromissos
                DSRubricasReq = DB.Select(M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                              M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                              D_RubricasContabilidade.Columns.Rubrica,
                              D_RubricasContabilidade.Columns.SubAlinea,
                              D_RubricasContabilidade.Columns.RubricaAlinea,
                              M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                              D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                              M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                              D_Atividade.Columns.NumAtividade,
                              M_RequisicaoFundosRubricas.Columns.Valor,
                              M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado,
                              M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados,
                              M_RequisicaoFundosRubricas.Columns.Saldo,
                              M_RequisicaoFundosRubricas.Columns.EncargosLiquidar,
                              M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias,
                              M_RequisicaoFundosRubricas.Columns.DataPagamento,
                              M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica,
                              M_RequisicaoFundosRubricas.Columns.Compromisssos,
                              M_RequisicaoFundosRubricas.Columns.SaldoComp) _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn) _
                .InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
                .Where(M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos).IsEqualTo(IDRequisicao) _
                .OrderAsc(D_RubricasContabilidade.Columns.Rubrica).OrderAsc(D_RubricasContabilidade.Columns.SubAlinea).ExecuteDataSet()
            End If

            'Se não encontrou rubricas, é porque não existe nenhuma requisição para o ano transacto. Retornar uma "requisição" em branco
            If DSRubricasReq.Tables(0).Rows.Count = 0 Then
                'Mas há uma excepção a essa regra, que é quando se trata dos meses adicionais de uma requisição de Dezembro que precisem dos valores da requisição de Novembro deste ano
                If Ano >= 2016 AndAlso Mes > 12 Then
                    ' When no rows were found, an additional month takes the rubric lines of the
                    ' requisition for the month before its normal month, so it still starts with
                    ' lines.
                    DSRubricasReq = GetRubricasReqFundosAdicionalMesesAnteriores(IDEscola, Ano, Mes)
                    ' Flagging the additional month makes step 3 run the balancete calculation
                    ' even when IDRequisicao was not zero.
                    isReqMesAdicional = True
                    ' For the listed month codes the source is treated as belonging to the
                    ' previous year, so keys will be looked up again by number.
                    If {1, 21, 31, 41, 51, 61, 71, 81, 91}.Contains(Mes) AndAlso Not isAnoAnterior Then isAnoAnterior = True
                End If
            End If

            '2- Buscar todas as fontes de financiamento que teem a rubrica actual
            For Each dr As DataRow In DSRubricasReq.Tables(0).Rows
                ' FFSaldo and AtivSaldo are the funding source and activity keys handed to the
                ' DTO; they come either from the row or from a lookup by number in Ano.
                Dim FFSaldo As Integer = 0
                Dim AtivSaldo As Integer = 0
                Dim DataPag As String = ""
                ' Read with a default of 0; rows from the template query have this column empty.
                Dim PkReqRubrica As Integer = dr.Try("PK_RequisicaoFundosRubrica", 0)

                'Requisição de Fundos das Rubricas
                Dim FFNumero As String = dr.Try(Of String)("NumFonteFinanciamento", "0")

                ' A source from an earlier year stores keys of that year's funding source and
                ' activity rows, so the keys are found again through their numbers in the tables
                ' of Ano.
                If isAnoAnterior Then
                    ' Actualiza a FF para o identificador de FF com 6 digitos.
                    If (Ano = 2017 AndAlso {1, 21, 31, 41, 51, 61, 71, 81, 91}.Contains(Mes)) Then
                        Select Case FFNumero
                            Case "242"
                                FFNumero = FFService.GetFF_243(Ano, "")
                            Case "242019"
                                FFNumero = FFService.GetFF_243(Ano, "019")
                            Case "280"
                                FFNumero = FFService.GetFF_282(Ano, "")
                            Case Else ' Mantêm-se o numero de FF
                        End Select
                    End If

                    ' The lookup uses the number after any replacement above, so FFSaldo and
                    ' FFNumero refer to the same source.
                    FFSaldo = TService.GetPKFonteFinanciamentoPeloNumero(Ano, FFNumero)
                    AtivSaldo = TService.GetPKAtividadePeloNumero(Ano, dr.Try(Of String)("NumAtividade", "0"))
                Else
                    ' Same-year source: the stored foreign keys are already valid for Ano and are
                    ' read directly from the row.
                    FFSaldo = dr("FK_FonteFinanciamento")
                    AtivSaldo = dr("FK_Atividade")
                End If

                Dim rcs As New List(Of DTOReceitaNaoCobrada)
                Dim rubAlinea As String = ""

                ' Unpaid revenues for the line are loaded only from 2016 on; earlier years keep an
                ' empty list.
                If Ano >= 2016 Then
                    '2.5- Pre-carregar a informação das receitas associadas
                    Dim RcSer As New ReceitaNaoCobradaService
                    ' Looked up by the source line's key, which is 0 for rows from the template
                    ' query.
                    rcs = RcSer.GetReceitasNaoCobradasParaRequisicaoFundos(IDEscola, Ano, PkReqRubrica, True)
                End If

                'Aparecer "Rubrica" na listagem das Requisições Configuradas (mudança 2017)
                If Ano >= 2017 Then
                    ' Before 2017 the rubric alinea stays empty.
                    rubAlinea = dr.Try(Of String)("RubricaAlinea", "")
                End If

                ' Read with defaults of 0 so that rows with these columns empty, such as template
                ' rows, still build.
                Dim compromisssos As Double = dr.Try(M_RequisicaoFundosRubricas.Columns.Compromisssos, CDbl(0))
                Dim saldoComp As Double = dr.Try(M_RequisicaoFundosRubricas.Columns.SaldoComp, CDbl(0))
                Dim classEconomica As Integer = dr.Try(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, 0)

                If isNovaReq Then
                    ' A new requisition keeps rubric, source and activity but starts with key 0,
                    ' all six amounts at 0 and no payment date.
                    LReq.Add(New DTORequisicaoFundosRubrica(0, dr("FK_RubricaContabilidade"), dr("Rubrica"), rubAlinea, dr("SubAlinea"), FFSaldo, FFNumero, AtivSaldo, dr("NumAtividade"), 0, 0, 0, 0, 0, 0, "", rcs, compromisssos, saldoComp, classEconomica))
                Else
                    ' The payment date is copied only when not null. Rows from the
                    ' additional-month fallback reach this branch with that column empty.
                    If dr("DataPagamento") IsNot DBNull.Value Then DataPag = dr("DataPagamento")
                    ' For earlier-year sources the DTO gets the possibly replaced source number so
                    ' that it matches FFSaldo; otherwise it gets the row's own number.
                    LReq.Add(New DTORequisicaoFundosRubrica(PkReqRubrica, dr.Try("FK_RubricaContabilidade", 0), dr.Try(Of String)("Rubrica", ""), rubAlinea, dr.Try(Of String)("SubAlinea", ""), FFSaldo, If(isAnoAnterior, FFNumero, dr.Try(Of String)("NumFonteFinanciamento", "")), AtivSaldo, dr.Try(Of String)("NumAtividade", ""), dr.Try(Of Double)("Valor", 0), dr.Try(Of Double)("RequisitadoAcumulado", 0), dr.Try(Of Double)("EncLiquidadosAcumulados", 0), dr.Try(Of Double)("Saldo", 0), dr.Try(Of Double)("EncargosLiquidar", 0), dr.Try(Of Double)("AplicacaoDasImportancias", 0), DataPag, rcs, compromisssos, saldoComp, classEconomica))
                End If
            Next

            '3- Se se tratar de uma nova requisição, ou requisição com mes adicional, calcular o quanto já foi gasto no mesmo periodo do ano anterior com cada rubrica
            If (isNovaReq = True) OrElse (isReqMesAdicional = True) Then
                ' Runs last because it works over the complete LReq list.
                CalculateAplicacaoVerbasBalancete(IDEscola, Ano, Mes, LReq)
            End If

            Return LReq
        End Function

        ''' <summary>
        ''' Builds a zero-amount requisition template for one measure from the latest requisition of
        ''' the same economic year with that measure, taken from the requested month or, failing
        ''' that, the month before. The lines are then completed by
        ''' CalculateAplicacaoVerbasBalancete.
        ''' </summary>
        Public Function GetRequisicaoFundosRubricas_ComMedida(IDEscola As Integer, Ano As Integer, Mes As Integer, Medida As Integer) As List(Of DTORequisicaoFundosRubrica)
            Dim tService As New TabelasService
            Dim recSer As New ReceitaNaoCobradaService
            Dim lReq As New List(Of DTORequisicaoFundosRubrica)

            'Obter a pk da requisição com a medida desejada
            Dim pks As New List(Of Integer)
            ' AnoAnterior is never changed in this method, so the search stays within Ano.
            Dim AnoAnterior As Integer = Ano
            Dim MesAnterior As Integer = Mes
            If Mes > 12 Then
                'É um mês adicional!
                MesAnterior = UtilService.GetNumMesNormalDoMesAdicional(Mes)
            End If
            ' The IN list covers the plain month and the same month behind each prefix from 2 to
            ' 9. For MesAnterior 5 it reads (5, 25, 35, 45, 55, 65, 75, 85, 95), and for 10 it
            ' reads (10, 210, 310, ..., 910).
            Dim fil As String = "(" & MesAnterior & ", 2" & MesAnterior & _
                ", 3" & MesAnterior & _
                ", 4" & MesAnterior & _
                ", 5" & MesAnterior & _
                ", 6" & MesAnterior & _
                ", 7" & MesAnterior & _
                ", 8" & MesAnterior & _
                ", 9" & MesAnterior & _
                ")"
            ' The month list is put into the {0} placeholder by FormatWith, while school, year and
            ' measure are passed as SQL parameters.
            Dim sqlPkReq As String = "SELECT " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " "
            sqlPkReq &= "FROM " & Tables.M_RequisicaoFundos & " "
            sqlPkReq &= "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoAnterior) "
            sqlPkReq &= " AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN {0}) AND (" & M_RequisicaoFundos.MedidaRequisicaoColumn.QualifiedName & " = @Medida) "
            ' Descending month order puts the highest matching month code first, and only that
            ' first row is used below.
            sqlPkReq &= "ORDER BY " & M_RequisicaoFundos.MesColumn.QualifiedName & " DESC"
            Dim _dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlPkReq.FormatWith(fil), SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Medida", Medida), SQL.Parameter(Of Integer)("AnoAnterior", AnoAnterior))

            ' With no match the search moves back one month within the same year and runs once
            ' more.
            If _dt.Rows.Count = 0 Then
                'Tentar com o mês anterior
                Select Case Mes
                    Case 1
                        ' January has no earlier month in the same year, so an empty list is
                        ' returned and no balancete calculation runs.
                        Return lReq
                    Case Is > 12
                        MesAnterior = UtilService.GetNumMesNormalDoMesAdicional(Mes)
                        ' The same holds for an additional month whose normal month is 1.
                        If MesAnterior = 1 Then
                            Return lReq
                        End If
                        ' For example, an additional month with normal month 6 is searched again
                        ' with the codes built from 5.
                        MesAnterior = MesAnterior - 1
                    Case Else
                        MesAnterior = Mes - 1
                End Select
                fil = "(" & MesAnterior & ", 2" & MesAnterior & _
                    ", 3" & MesAnterior & _
                    ", 4" & MesAnterior & _
                    ", 5" & MesAnterior & _
                    ", 6" & MesAnterior & _
                    ", 7" & MesAnterior & _
                    ", 8" & MesAnterior & _
                    ", 9" & MesAnterior & _
                    ")"
                ' Same query text, filled with the new month list.
                _dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlPkReq.FormatWith(fil), SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Medida", Medida), SQL.Parameter(Of Integer)("AnoAnterior", AnoAnterior))
            End If

            Dim PkRequisicaoFundos As Integer = 0
            ' If neither search found a requisition the key stays 0, and the rubric query below
            ' filters on that value.
            If _dt.Rows.Count > 0 Then PkRequisicaoFundos = _dt.Rows(0).Try("PK_RequisicaoFundos", 0)

            Dim DSRubricasReq As DataSet = DB.Select(M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                              M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                              D_RubricasContabilidade.Columns.Rubrica,
                              D_RubricasContabilidade.Columns.SubAlinea,
                              D_RubricasContabilidade.Columns.RubricaAlinea,
                              M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                              D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                              M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                              D_Atividade.Columns.NumAtividade,
                              M_RequisicaoFundosRubricas.Columns.Valor,
                              M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado,
                              M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados,
                              M_RequisicaoFundosRubricas.Columns.Saldo,
                              M_RequisicaoFundosRubricas.Columns.EncargosLiquidar,
                              M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias,
                              M_RequisicaoFundosRubricas.Columns.DataPagamento,
                              M_RequisicaoFundosRubricas.Columns.Compromisssos,
                              M_RequisicaoFundosRubricas.Columns.SaldoComp,
                              M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica) _
            .From(M_RequisicaoFundosRubricas.Schema) _
            .InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn) _
            .InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
            .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
            .Where(M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos).IsEqualTo(PkRequisicaoFundos) _
            .OrderAsc(D_RubricasContabilidade.Columns.Rubrica).OrderAsc(D_RubricasContabilidade.Columns.SubAlinea).ExecuteDataSet()

            '2- Buscar todas as fontes de financiamento que teem a rubrica actual
            For Each dr As DataRow In DSRubricasReq.Tables(0).Rows
                Dim FFSaldo As Integer = 0
                Dim AtivSaldo As Integer = 0
                Dim DataPag As String = ""
                ' This key is real here, since rows come from a saved requisition. It is used only
                ' to load the unpaid revenues; the DTO itself gets 0, so the line counts as new.
                Dim PkReqRubrica As Integer = dr.Try("PK_RequisicaoFundosRubrica", 0)

                'Requisição de Fundos das Rubricas
                Dim FFNumero As String = dr.Try(Of String)("NumFonteFinanciamento", "0")

                If Not (AnoAnterior = Ano) Then
                    FFSaldo = tService.GetPKFonteFinanciamentoPeloNumero(Ano, FFNumero)
                    AtivSaldo = tService.GetPKAtividadePeloNumero(Ano, dr.Try(Of String)("NumAtividade", "0"))
                Else
                    ' Stored keys are used directly because the source requisition belongs to Ano
                    ' itself.
                    FFSaldo = dr.Try(Of Integer)("FK_FonteFinanciamento", 0)
                    AtivSaldo = dr.Try(Of Integer)("FK_Atividade", 0)
                End If

                Dim rcs As New List(Of DTOReceitaNaoCobrada)
                Dim rubAlinea As String = ""

                '2.5- Pre-carregar a informação das receitas associadas
                rcs = recSer.GetReceitasNaoCobradasParaRequisicaoFundos(IDEscola, Ano, PkReqRubrica, True)

                rubAlinea = dr.Try(Of String)("RubricaAlinea", "")

                Dim compromisssos As Double = dr.Try(M_RequisicaoFundosRubricas.Columns.Compromisssos, CDbl(0))
                Dim saldoComp As Double = dr.Try(M_RequisicaoFundosRubricas.Columns.SaldoComp, CDbl(0))
                Dim classEconomica As Integer = dr.Try(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, 0)
                'Requisição de fundos com Medidas
                lReq.Add(New DTORequisicaoFundosRubrica(
                             0, dr.Try(Of Integer)("FK_RubricaContabilidade", 0), dr.Try(Of String)("Rubrica", ""), rubAlinea, dr.Try(Of String)("SubAlinea", ""),
                             FFSaldo, FFNumero, AtivSaldo, dr.Try(Of String)("NumAtividade", "0"),
                             0, 0, 0, 0, 0, 0,
                             "", rcs, compromisssos, saldoComp, classEconomica
                             )
                         )
            Next

            ' Always run, because every line built here is a template with zero amounts.
            CalculateAplicacaoVerbasBalancete(IDEscola, Ano, Mes, lReq)

            Return lReq
        End Function

        ''' <summary>
        ''' Grouping by every selected column returns each rubric/source/activity combination once,
        ''' even when it occurs in several of the requisitions in LReq. Results are ordered by
        ''' rubric and then sub-alinea.
        ''' </summary>
        Private Function GetRubricasReqFundosNovaRequisicao(LReq As List(Of Integer)) As DataSet
            Dim ds As DataSet = DB.Select(New SubSonic.Aggregate(M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn, "FK_RubricaContabilidade", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(D_RubricasContabilidade.RubricaColumn, "Rubrica", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(D_RubricasContabilidade.RubricaAlineaColumn, "RubricaAlinea", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(D_RubricasContabilidade.SubAlineaColumn, "SubAlinea", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn, "FK_FonteFinanciamento", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(D_FonteFinanciamento.NumFonteFinanciamentoColumn, "NumFonteFinanciamento", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(M_RequisicaoFundosRubricas.FK_AtividadeColumn, "FK_Atividade", SubSonic.AggregateFunction.GroupBy),
                                  New SubSonic.Aggregate(D_Atividade.NumAtividadeColumn, "NumAtividade", SubSonic.AggregateFunction.GroupBy)) _
           .From(M_RequisicaoFundosRubricas.Schema) _
           .InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn) _
           .InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
           .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
           .Where(M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos).In(LReq) _
           .OrderAsc(D_RubricasContabilidade.Columns.Rubrica).OrderAsc(D_RubricasContabilidade.Columns.SubAlinea).ExecuteDataSet()

            'Acrescentar colunas que faltam
            ds.Tables(0).Columns.Add("PK_RequisicaoFundosRubrica", GetType(Integer))
            ' These columns, and the PK column just above, match the ones read from the full query
            ' in GetRequisicaoFundosRubricas, so callers can read both DataSets the same way.
            ' Their values stay empty on every row.
            ds.Tables(0).Columns.Add("Valor", GetType(Double))
            ds.Tables(0).Columns.Add("RequisitadoAcumulado", GetType(Double))
            ds.Tables(0).Columns.Add("EncLiquidadosAcumulados", GetType(Double))
            ds.Tables(0).Columns.Add("Saldo", GetType(Double))
            ds.Tables(0).Columns.Add("EncargosLiquidar", GetType(Double))
            ds.Tables(0).Columns.Add("AplicacaoDasImportancias", GetType(Double))
            ds.Tables(0).Columns.Add("DataPagamento", GetType(Date))
            ds.Tables(0).Columns.Add("Fk_ClEconomica", GetType(Integer))
            ds.Tables(0).Columns.Add("Compromisssos", GetType(Double))
            ds.Tables(0).Columns.Add("SaldoComp", GetType(Double))

            ' The caller fills in the key and amounts itself, or leaves them at their defaults.
            Return ds
        End Function

        'Retorna as rubricas da requisição de fundos de um determinado mês, para serem usadas num mês adicional em falta para essa requisição de fundos
        Private Function GetRubricasReqFundosAdicionalMesesAnteriores(IDEscola As Integer, Ano As Integer, Mes As Integer) As DataSet
            ' Uses the same previous-month rule as new requisitions in
            ' GetRequisicaoFundosRubricas: normal month 1 points to code 212 of Ano - 1, and
            ' normal month n points to code "2" & (n - 1) of Ano.
            Dim NumMesNormal As Integer = UtilService.GetNumMesNormalDoMesAdicional(Mes)
            Dim AnoAnterior As Integer = 0
            Dim MesAnterior As Integer = 0

            Select Case NumMesNormal
                Case 1
                    AnoAnterior = (Ano - 1)
                    MesAnterior = 212
                Case Is <= 12
                    AnoAnterior = Ano
                    ' For example, normal month 3 gives "2" & "2" = 22.
                    MesAnterior = CInt("2" & (NumMesNormal - 1).ToString)
                Case Else
                    AnoAnterior = 0
                    MesAnterior = 0
            End Select

            ' Every requisition of the school for that month is collected, not just one.
            Dim LPK As List(Of Integer) = Me.GetListaPKRequisicaoFundos(IDEscola, AnoAnterior, MesAnterior)

            ' Their lines are merged into one template DataSet, one row per distinct combination,
            ' with the amount columns empty.
            Return Me.GetRubricasReqFundosNovaRequisicao(LPK)
        End Function

    End Class
End Namespace
