' Builds the two data tables of the C003 map for a funds requisition. The first table has one row
' per funding source and rubric code, with values split across a fixed set of activities plus a
' total. The second has one row per revenue line taken from the guides. Requisitions from 2025 on
' go to ImprimirMapaC003_2025. For earlier years the method folds extra rubric values into the
' requisition, remaps some guide funding sources, aggregates rubrics, then reads three guide
' sources from the database, rewriting each rubric code by year and funding source. The DTO's
' rubric and guide objects are changed in place along the way.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports System.Runtime.CompilerServices
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports Port = Inovar.PortalBase.Configuration.PortalGlobals

Namespace DAL
    Partial Public Class ImpressoesService

        ''' <summary>
        ''' Serve para imprimir o mapa C003 
        ''' BD - DAL-AnoEconomico + ReqFundos + Guias + Outras
        ''' </summary>
        Public Function ImprimirMapaC003(ByVal DTOReqF As DALDTOs.DTORequisicaoFundos, ByVal lstAtiv As List(Of Integer)) As List(Of System.Data.DataTable)

            ' lstAtiv is passed only to the 2025 method. The older path below builds its own
            ' activity list from the requisition year.
            If DTOReqF.Ano_Requisicao >= 2025 Then : Return ImprimirMapaC003_2025(DTOReqF, lstAtiv)

            Else

                ' The result list holds the activity table at index 0 and the guide table at index
                ' 1, in that order.
                Dim lstDT As New List(Of System.Data.DataTable)

                ' Activity table: each row is one funding source and rubric code. Each Activ
                ' column holds the summed Valor_Rubrica of the requisition rubrics for that
                ' activity, and Total holds their sum.
                Dim TabFF_Atividades As New System.Data.DataTable
                TabFF_Atividades.Columns.Add("FF", GetType(String))
                TabFF_Atividades.Columns.Add("Rubrica", GetType(String))
                TabFF_Atividades.Columns.Add("Alinea", GetType(String))
                TabFF_Atividades.Columns.Add("SubAlinea", GetType(String))
                TabFF_Atividades.Columns.Add("Activ190", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ191", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ192", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ197", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ198", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ199", GetType(Double))
                TabFF_Atividades.Columns.Add("Activ112", GetType(Double))
                TabFF_Atividades.Columns.Add("Total", GetType(Double))
                TabFF_Atividades.AcceptChanges()

                ' Guide table: one row per revenue line. It is filled from receipt guides, balance
                ' return guides and revenue guides of the requisition, in that order.
                Dim TabGuias As New System.Data.DataTable
                TabGuias.Columns.Add("FontesFinanciamento", GetType(String))
                TabGuias.Columns.Add("NumGuia", GetType(String))
                TabGuias.Columns.Add("DataPagamento", GetType(String))
                TabGuias.Columns.Add("DataTexto", GetType(String))
                TabGuias.Columns.Add("ClassificacaoEconomica", GetType(String))
                TabGuias.Columns.Add("Valor", GetType(Double))
                TabGuias.AcceptChanges()

                '''
                ''' Fontes de Finaciamento na requisição
                '''
                Dim lstRubricasReqF As List(Of DALDTOs.DTORequisicaoFundosRubrica) = DTOReqF.Requisicao_Rubricas

                '''
                ''' Rubricas da Requisição não estornadas
                ''' 
                Dim lstRubricasReqF_NaoEst As List(Of DALDTOs.DTORequisicaoFundosRubrica) = New RequisicaoFundosService().GetRequisicaoFundosEstornada(DTOReqF.Numero_Requisicao, DTOReqF.Ano_Requisicao, 1)

                ' Each rubric returned by the service has its value added to the first matching
                ' rubric of the requisition. Returned rubrics with no match are dropped. The
                ' requisition's own DTO objects are modified, so calling this method twice on the
                ' same DTO adds the values twice.
                For Each R_Req As DALDTOs.DTORequisicaoFundosRubrica In lstRubricasReqF_NaoEst

                    Dim Fk_Atividade As Integer = R_Req.FK_Atividade
                    Dim Fk_FonteFinanciamento As Integer = R_Req.FK_FonteFinanciamento
                    Dim Fk_Rubrica As Integer = R_Req.FK_Rubrica
                    Dim FkClassificao As Integer = R_Req.FkClassificacao

                    Dim ReqFRub As DALDTOs.DTORequisicaoFundosRubrica = Nothing

                    ' A rubric with a classification key is matched only on that key. Otherwise it
                    ' must match activity, funding source and rubric all together.
                    If FkClassificao > 0 Then
                        ReqFRub = lstRubricasReqF.FirstOrDefault(Function(w)
                                                                     Return w.FkClassificacao = FkClassificao
                                                                 End Function)
                    Else

                        ReqFRub = lstRubricasReqF.FirstOrDefault(Function(w)
                                                                     Return w.Fk_Atividade = Fk_Atividade And w.FK_FonteFinanciamento = Fk_FonteFinanciamento And w.FK_Rubrica = Fk_Rubrica
                                                                 End Function)

                    End If
                    ' FirstOrDefault returns Nothing when no requisition rubric matches, so the
                    ' value is skipped rather than creating a new rubric.
                    If ReqFRub IsNot Nothing Then

                        '' Aglutinar valor da rubrica estornada aquela que estornou
                        ReqFRub.Valor_Rubrica += R_Req.Valor_Rubrica

                    End If

                Next

                ''
                '' Map C003: Guias
                ''
                Dim lstGuias As List(Of DALDTOs.DTORequisicaoFundosGuia) = DTOReqF.Requisicao_Guias

                '''
                ''' Ajusta fonte de financiamento de req ou guia para o ano eco anterior
                '''
                For Each g As DALDTOs.DTORequisicaoFundosGuia In lstGuias.Where(Function(w)
                                                                                    ' Only guides whose NomeFF equals one of these seven
                                                                                    ' year-specific source codes are visited. Codes with
                                                                                    ' the "019" suffix are included for 123, 129 and
                                                                                    ' 243.
                                                                                    Return w.NomeFF = FFService.GetFF_123(DTOReqF.Ano_Requisicao, "") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_129(DTOReqF.Ano_Requisicao, "") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_123(DTOReqF.Ano_Requisicao, "019") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_129(DTOReqF.Ano_Requisicao, "019") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_282(DTOReqF.Ano_Requisicao, "") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_243(DTOReqF.Ano_Requisicao, "") _
                                                                                        OrElse w.NomeFF = FFService.GetFF_243(DTOReqF.Ano_Requisicao, "019")
                                                                                End Function)
                    ' The 123 and 129 variants are renamed to source 121, and the 282 and 243
                    ' variants to source 288. Later source comparisons and the distinct source
                    ' list see the new names.
                    Select Case g.Nome_FF
                        ' Select Case compares against values computed at run time for the
                        ' requisition year, not against constants.
                        Case FFService.GetFF_123(DTOReqF.Ano_Requisicao, ""), FFService.GetFF_129(DTOReqF.Ano_Requisicao, ""),
                             FFService.GetFF_123(DTOReqF.Ano_Requisicao, "019"), FFService.GetFF_129(DTOReqF.Ano_Requisicao, "019")
                            g.Nome_FF = FFService.GetFF_121(DTOReqF.Ano_Requisicao, "")

                        Case FFService.GetFF_282(DTOReqF.Ano_Requisicao, ""), FFService.GetFF_243(DTOReqF.Ano_Requisicao, ""),
                             FFService.GetFF_243(DTOReqF.Ano_Requisicao, "019")
                            g.Nome_FF = FFService.GetFF_288(DTOReqF.Ano_Requisicao, "")
                    End Select
                Next

                ' Distinct funding-source names, read by property name. The outer loop below
                ' produces one block of activity rows per name.
                Dim nAnoEcoFFs_Rubricas As List(Of String) = MilaLia.Core.Extensions.Collections.Lists.Distinct(Of DALDTOs.DTORequisicaoFundosRubrica, String)(lstRubricasReqF, "Nome_FF").ToList
                ' Taken after the remapping above, so a renamed guide is grouped under 121 or 288.
                Dim nAnoEcoFFs_Guias As List(Of String) = MilaLia.Core.Extensions.Collections.Lists.Distinct(Of DALDTOs.DTORequisicaoFundosGuia, String)(lstGuias, "Nome_FF").ToList

                ' Each activity code is resolved to the id used for the requisition year. The
                ' Select Case below compares rubric activities against these ids.
                Dim IdActiv190 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "190")
                Dim IdActiv191 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "191")
                Dim IdActiv192 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "192")
                Dim IdActiv197 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "197")
                Dim IdActiv198 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "198")
                Dim IdActiv199 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "199")
                Dim IdActiv112 As Integer = TabelasService.GetAtividadeCorreta(DTOReqF.Ano_Requisicao, "112")

                ' Inside the pre-2025 branch this condition cannot hold, so the 192 id always
                ' comes from GetAtividadeCorreta here.
                If DTOReqF.Ano_Requisicao >= 2025 Then : IdActiv192 = 511
                End If

                Dim lstAtivs As New List(Of Integer)
                lstAtivs.Add(IdActiv190)
                lstAtivs.Add(IdActiv191)
                lstAtivs.Add(IdActiv192)
                lstAtivs.Add(IdActiv197)
                lstAtivs.Add(IdActiv198)
                lstAtivs.Add(IdActiv199)
                lstAtivs.Add(IdActiv112)
                ' Distinct stops two codes that resolve to the same id from being visited twice.
                ' Otherwise the same rubrics would be summed twice into a column.
                lstAtivs = lstAtivs.Distinct.ToList

                ' One pass per funding source. rbCod_Completo is reset on each pass, so a rubric
                ' code gives at most one row per funding source.
                For i As Integer = 0 To nAnoEcoFFs_Rubricas.Count - 1

                    Dim rbCod_Completo As New List(Of Integer)

                    ''' Tratar a rubrica de diferente nível
                    For Each rub As DALDTOs.DTORequisicaoFundosRubrica In lstRubricasReqF
                        ' A rubric with a classification is regrouped under its classification
                        ' key. Its name is cut to the first eight characters, e.g. "06.02.03" from
                        ' a longer code. Repeating this on later passes leaves the values
                        ' unchanged.
                        If rub.FkClassificacao > 0 Then
                            rub.FK_Rubrica = rub.FkClassificacao
                            rub.Nome_Rubrica = Left(rub.Nome_Rubrica, 8)
                        End If
                    Next

                    For Each rub As DALDTOs.DTORequisicaoFundosRubrica In lstRubricasReqF

                        ' True only when one of the two hard-coded pre-2023 adjustments below ran.
                        ' It decides whether the rubric table may overwrite them.
                        Dim AjusteAlinea_00 As Boolean = False
                        '''
                        ''' Erro de alinea/sub-lineas ao migrar
                        '''     Utilizar sua rubrica para "Act-112" |  E inserir outra rubrica para "Act-112"
                        If DTOReqF.Ano_Requisicao < 2023 AndAlso rub.Nome_Rubrica = "06.02.03" AndAlso rub.Nome_FF = nAnoEcoFFs_Rubricas(i) Then

                            ' 06.02.03 before 2023: sub-alinea "D0" becomes alinea "D0" with
                            ' sub-alinea "00". Any other sub-alinea keeps its value and gets
                            ' alinea "C0".
                            AjusteAlinea_00 = True

                            Select Case rub.Sub_Alinea
                                Case "D0" : rub.Alinea_Rubrica = "D0" : rub.Sub_Alinea = "00"
                                Case Else : rub.Alinea_Rubrica = "C0"
                            End Select

                        ElseIf DTOReqF.Ano_Requisicao < 2023 AndAlso rub.Nome_Rubrica = "11.02.00" AndAlso rub.Nome_FF = nAnoEcoFFs_Rubricas(i) Then

                            ' 11.02.00 before 2023: sub-alinea "00" gets alinea "C0" from 2016 on
                            ' and "00" before. "D0" is handled as for 06.02.03, and anything else
                            ' gets "C0".
                            AjusteAlinea_00 = True

                            Select Case rub.Sub_Alinea
                                Case "00" : rub.Alinea_Rubrica = If(DTOReqF.Ano_Requisicao >= 2016, "C0", "00")
                                Case "D0" : rub.Alinea_Rubrica = "D0" : rub.Sub_Alinea = "00"
                                Case Else : rub.Alinea_Rubrica = "C0"
                            End Select

                        Else
                            '''
                            ''' Colocar Alinea do ano eco correto para a Rubrica correta
                            '''
                            If rub.FK_Rubrica > 0 AndAlso rub.FkClassificacao = 0 Then

                                ' Runs for every plain rubric on every funding-source pass,
                                ' whatever its source, so the table lookup repeats once per
                                ' distinct source.
                                Dim dadosRubrica = (New TabelasService).GetDadosRubricaContabilidade(rub.FK_Rubrica)

                                rub.Alinea_Rubrica = dadosRubrica._Alinea
                                rub.Sub_Alinea = dadosRubrica._SubAlinea

                            End If
                        End If

                        '''
                        ''' Se a rubrica tem alinea 00, não é possível usar (ter alíneas 00) com sublinhas diferes de 00
                        '''
                        If DTOReqF.Ano_Requisicao >= 2017 AndAlso AjusteAlinea_00 AndAlso rub.FK_Rubrica > 7 Then

                            ' From 2017 to 2022 the two hard-coded adjustments are replaced by the
                            ' rubric table's alinea and sub-alinea whenever FK_Rubrica is above 7.
                            ' They stand only for 2016 and earlier, or for keys of 7 or less.
                            Dim dadosRubrica = (New TabelasService).GetDadosRubricaContabilidade(rub.FK_Rubrica)

                            rub.Alinea_Rubrica = dadosRubrica._Alinea
                            rub.Sub_Alinea = dadosRubrica._SubAlinea

                        End If

                        ' Only rubrics of the current funding source produce rows. The first such
                        ' rubric for a code supplies the name, alinea and sub-alinea shown in the
                        ' row.
                        If rub.Nome_FF = nAnoEcoFFs_Rubricas(i) Then

                            ' Skipped because the sums for this code and source were already built
                            ' from all matching rubrics when its first occurrence was met.
                            If rbCod_Completo.Contains(rub.FK_Rubrica) Then : Continue For
                            End If

                            Dim rAct190 As Double = 0
                            Dim rAct191 As Double = 0
                            Dim rAct192 As Double = 0
                            Dim rAct197 As Double = 0
                            Dim rAct198 As Double = 0
                            Dim rAct199 As Double = 0
                            Dim rAct112 As Double = 0
                            Dim rTotal As Double = 0

                            '' Percorrer as atividades
                            For a As Integer = 0 To lstAtivs.Count - 1

                                Dim fkRubrica As Integer = rub.FK_Rubrica
                                Dim nomeFF As String = rub.Nome_FF
                                Dim fkAtividade As Integer = lstAtivs(a)

                                ''' Colocar os Valores das Atividades
                                For Each rub_aux As DALDTOs.DTORequisicaoFundosRubrica In lstRubricasReqF.Where(Function(w)
                                                                                                                    Return w.FK_Rubrica = fkRubrica _
                                                                                                                   AndAlso w.Nome_FF = nomeFF _
                                                                                                                   AndAlso w.Fk_Atividade = fkAtividade
                                                                                                                End Function)

                                    ' The column is chosen by converting Nome_Atividade with CInt.
                                    ' A value equal to none of the ids adds nothing, and a
                                    ' non-numeric name makes CInt throw. When two ids are equal,
                                    ' the first matching Case wins.
                                    Select Case CInt(rub_aux.Nome_Atividade)
                                        Case IdActiv190 : rAct190 += rub_aux.Valor_Rubrica
                                        Case IdActiv191 : rAct191 += rub_aux.Valor_Rubrica
                                        Case IdActiv192 : rAct192 += rub_aux.Valor_Rubrica
                                        Case IdActiv197 : rAct197 += rub_aux.Valor_Rubrica
                                        Case IdActiv198 : rAct198 += rub_aux.Valor_Rubrica
                                        Case IdActiv199 : rAct199 += rub_aux.Valor_Rubrica
                                        Case IdActiv112 : rAct112 += rub_aux.Valor_Rubrica
                                    End Select

                                Next

                            Next

                            ' Recorded only after the sums are done, so the Continue For above
                            ' catches later rubrics with this code in the same source.
                            rbCod_Completo.Add(rub.FK_Rubrica)

                            ' The total is taken from the unrounded sums and rounded once. It is
                            ' not built from the separately rounded column values.
                            rTotal = UtilService.Arredonda(rAct190 + rAct191 + rAct192 + rAct197 + rAct198 + rAct199 + rAct112, 2)
                            ' The funding source is converted with GetConversaoFFParaExp and cut
                            ' to three characters before it is stored.
                            TabFF_Atividades.Rows.Add(Left(FFService.GetConversaoFFParaExp(rub.Nome_FF, DTOReqF.Ano_Requisicao), 3), rub.Nome_Rubrica, rub.Alinea_Rubrica, rub.Sub_Alinea,
                                                      UtilService.Arredonda(rAct190, 2), UtilService.Arredonda(rAct191, 2), UtilService.Arredonda(rAct192, 2), UtilService.Arredonda(rAct197, 2), UtilService.Arredonda(rAct198, 2), UtilService.Arredonda(rAct199, 2), UtilService.Arredonda(rAct112, 2),
                                                      rTotal)
                        End If
                    Next
                Next

                '''
                ''' lista rubricas eco 2019 (versão depois de 09..2019)
                Dim lstRubReceita2019 = (New AnoEconomicoConfService2).GetListaRubricasReceita2019(DTOReqF.Ano_Requisicao)

                '''
                ''' Enviar as G-IGEFE
                For i As Integer = 0 To nAnoEcoFFs_Guias.Count - 1

                    ' Guides are grouped by the distinct Nome_FF values, but the filter below
                    ' tests NomeFF against them.
                    Dim ffGuia As String = nAnoEcoFFs_Guias(i)

                    For Each g As DALDTOs.DTORequisicaoFundosGuia In lstGuias.Where(Function(w)
                                                                                        Return w.NomeFF = ffGuia
                                                                                    End Function)
                        ' The display date is built only for a non-empty, parseable payment date.
                        ' For example, day 5 gives "5." followed by the abbreviated month name.
                        ' Otherwise DataTexto stays empty.
                        Dim sDataPg As String = ""

                        If g.Data_Pagamento <> "" Then
                            If IsDate(g.Data_Pagamento) = True Then
                                Dim dData As Date = UtilService.CDateMinha(g.Data_Pagamento)
                                Dim iDia As Integer = dData.Day
                                Dim sMes As String = UtilService.NomeDoMesAbreviado(dData.Month, True)
                                sDataPg = iDia & "." & sMes
                            End If
                        End If


                        '' Maps Guias Receita moeda eletronica
                        If g.FK_GuiaCompRec <> 0 Then

                            ' Reads the itemised lines of the receipt guide with their state
                            ' revenue rubric code, leaving out lines whose value is zero.
                            Dim dsIGEFE_MR As DataSet = DB.Select(D_ReceitasEstado.Columns.Rubrica,
                                                                  G_GuiaCompRecDescriminada.Columns.Valor) _
                                .From(G_GuiaCompRecDescriminada.Schema) _
                                .InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn) _
                                .Where(G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec).IsEqualTo(g.FK_GuiaCompRec) _
                                .And(G_GuiaCompRecDescriminada.Columns.Valor).IsNotEqualTo(0) _
                                .ExecuteDataSet()

                            For Each kvp As DataRow In dsIGEFE_MR.Tables(0).Rows

                                Dim rubAux As String = ""
                                Dim v_aux As Double = 0

                                ' A null rubric or value falls back to "" or 0, so the row is
                                ' still written.
                                If kvp("Rubrica") IsNot DBNull.Value Then : rubAux = kvp("Rubrica")
                                End If
                                If kvp("Valor") IsNot DBNull.Value Then : v_aux = kvp("Valor")
                                End If

                                ' From 2019 the guide's rubric is translated through the 2019
                                ' revenue list. It matches _RubricaGuia first, then
                                ' _RubricaGuia_ComRef, and an unmatched code is kept as it is.
                                If DTOReqF.Ano_Requisicao >= 2019 Then

                                    Dim dtoRubEco2019 = lstRubReceita2019.FirstOrDefault(Function(w) w._RubricaGuia = rubAux)
                                    If dtoRubEco2019 Is Nothing Then

                                        dtoRubEco2019 = lstRubReceita2019.FirstOrDefault(Function(w) w._RubricaGuia_ComRef = rubAux)

                                    End If

                                    If dtoRubEco2019 IsNot Nothing Then : rubAux = dtoRubEco2019._RubricaParaGuia

                                    End If

                                End If

                                ' Guides belonging to an earlier economic year replace the rubric
                                ' by a fixed code for sources 121 and 288. The suffix is .10 up to
                                ' 2019, .13 for 2020 and 2021, and .77 after that. Other sources
                                ' keep the translated rubric.
                                If g._GuiaAnosAnteriores_Ano <> 0 AndAlso g._GuiaAnosAnteriores_Ano < DTOReqF.Ano_Requisicao Then

                                    Select Case ffGuia
                                        Case FFService.GetFF_121(DTOReqF.Ano_Requisicao, "")          'Sec Seg Trab Prev Social

                                            Select Case DTOReqF.Ano_Requisicao
                                                Case Is <= 2019 : rubAux = "16.01.05.01.10"
                                                Case 2020, 2021 : rubAux = "16.01.05.01.13"
                                                Case Else : rubAux = "16.01.05.01.77"
                                            End Select

                                        Case FFService.GetFF_288(DTOReqF.Ano_Requisicao, "")          'CGA
                                            Select Case DTOReqF.Ano_Requisicao
                                                Case Is <= 2019 : rubAux = "16.01.05.02.10"
                                                Case 2020, 2021 : rubAux = "16.01.05.02.13"
                                                Case Else : rubAux = "16.01.05.02.77"
                                            End Select

                                    End Select

                                    ' From 2023 a 16.x code ending in .77 is written with .78. For
                                    ' example, 2024 with source 121 gives "16.01.05.01.78".
                                    If DTOReqF.Ano_Requisicao >= 2023 AndAlso rubAux.StartsWith("16") AndAlso rubAux.EndsWith(".77") Then

                                        rubAux = rubAux.Replace(".77", ".78")
                                    End If

                                End If

                                ' This branch stores the first three characters of the raw source
                                ' name, without GetConversaoFFParaExp.
                                TabGuias.Rows.Add(Left(ffGuia, 3), g.Numero_Guia, g.Data_Pagamento, sDataPg, rubAux, UtilService.Arredonda(v_aux, 2))

                            Next

                        End If

                        '''
                        ''' Mapas T-Rep Saldos
                        '''
                        If g.FK_GuiaRepSaldos <> 0 Then

                            Dim dsIGEFE_R As DataSet
                            ' Balances of the return guide are summed per economic classification.
                            ' Zero balances are excluded, so each result row is one classification
                            ' with its total.
                            dsIGEFE_R = DB.Select(New SubSonic.Aggregate(G_GuiaRepSaldosDiscriminada.SaldoColumn, "Saldo", SubSonic.AggregateFunction.Sum),
                                                  New SubSonic.Aggregate(G_GuiaRepSaldosDiscriminada.FK_ClassifEconomicaColumn, "FKClassif", SubSonic.AggregateFunction.GroupBy)) _
                                .From(G_GuiaRepSaldosDiscriminada.Schema) _
                                .Where(G_GuiaRepSaldosDiscriminada.Columns.FK_GuiaRepSaldos).IsEqualTo(g.FK_GuiaRepSaldos) _
                                .And(G_GuiaRepSaldosDiscriminada.Columns.Saldo).IsNotEqualTo(0) _
                                .ExecuteDataSet()

                            For Each kvp As DataRow In dsIGEFE_R.Tables(0).Rows

                                '' 2018-03-14 Mapa C003: mudar '16.01.03.01.12' => '15.01.01.01.12'


                                '' Traduzido de: '16.01.03.01.11

                                Dim pjRubr As String = "16.01.03.01.11"
                                Dim valSaldo As Double = 0

                                ' The rubric comes from the requisition year and, from 2018, from
                                ' the guide's funding source. For example, 2019 with source 113
                                ' gives "15.01.01.96.10".
                                Select Case DTOReqF.Ano_Requisicao
                                    Case 2014 : pjRubr = "16.01.03.01.12"

                                    Case 2015 : pjRubr = "15.01.01.01.12"

                                    Case 2016, 2017 : pjRubr = "15.01.01.02.10"

                                    Case 2018, 2019
                                        If ffGuia = FFService.GetFF_113(DTOReqF.Ano_Requisicao, "") Then
                                            pjRubr = "15.01.01.96.10"
                                        Else
                                            pjRubr = "15.01.01.02.10"
                                        End If

                                    Case Is >= 2020
                                        If ffGuia = FFService.GetFF_113(DTOReqF.Ano_Requisicao, "") Then
                                            pjRubr = "15.01.01.96.13"
                                        ElseIf ffGuia = FFService.GetFF_282(DTOReqF.Ano_Requisicao, "") Then
                                            ' A row whose classification key is above zero, or
                                            ' present under Try, uses alinea 01. A missing or zero
                                            ' key falls back to 0 and gives 02.
                                            If kvp.[Try]("FKClassif", 0) > 0 Then
                                                pjRubr = "15.01.01.01.13"
                                            Else
                                                pjRubr = "15.01.01.02.13"
                                            End If

                                        ElseIf ffGuia = FFService.GetFF_243(DTOReqF.Ano_Requisicao, "017") Then
                                            '' Recursos Poupança
                                            If DTOReqF.Ano_Requisicao >= 2022 Then : pjRubr = "15.01.01.01.13"
                                            End If

                                        ElseIf ffGuia = FFService.GetFF_288(DTOReqF.Ano_Requisicao, "") Then

                                            ' The return guide is loaded by key for each balance
                                            ' row. A record that is not found (IsNew) is handled
                                            ' like a non-RAP guide.
                                            Dim DTO_REPsaldo As New G_GuiaRepSaldos(g.FK_GuiaRepSaldos)
                                            If DTO_REPsaldo.IsNew = False Then
                                                If DTO_REPsaldo.TipoDeGuia = "RAP" Then
                                                    pjRubr = "15.01.01.01.13"
                                                Else : pjRubr = "15.01.01.02.13"
                                                End If
                                            Else
                                                pjRubr = "15.01.01.02.13"
                                            End If

                                        Else
                                            pjRubr = "15.01.01.02.13"
                                        End If

                                End Select

                                If kvp("Saldo") IsNot DBNull.Value Then : valSaldo = kvp("Saldo")
                                End If

                                ' For guides of earlier economic years the rubric is overwritten
                                ' by source. This uses a wider set of 121 variants than the
                                ' receipt branch.
                                If g._GuiaAnosAnteriores_Ano <> 0 AndAlso g._GuiaAnosAnteriores_Ano < DTOReqF.Ano_Requisicao Then

                                    Select Case ffGuia

                                        Case FFService.GetFF_121(DTOReqF.Ano_Requisicao, ""), FFService.GetFF_121(DTOReqF.Ano_Requisicao, "019"), FFService.GetFF_121(DTOReqF.Ano_Requisicao, "095")
                                            'Sec Seg Trab Prev Social

                                            Select Case DTOReqF.Ano_Requisicao
                                                Case Is <= 2019 : pjRubr = "16.01.05.01.10"
                                                Case 2020, 2021 : pjRubr = "16.01.05.01.13"
                                                Case Else : pjRubr = "16.01.05.01.77"
                                            End Select

                                        Case FFService.GetFF_288(DTOReqF.Ano_Requisicao, "")          'CGA

                                            ' Up to 2021 the CGA code is built in two parts: a
                                            ' base that depends on RAP, then a year suffix. For
                                            ' example, a non-RAP guide in 2021 gives
                                            ' "16.01.05.02.13", and 2019 would give ".10".
                                            If DTOReqF.Ano_Requisicao <= 2021 Then
                                                Dim DTO_REPsaldo As New G_GuiaRepSaldos(g.FK_GuiaRepSaldos)
                                                If DTO_REPsaldo.TipoDeGuia = "RAP" Then
                                                    pjRubr = "15.01.01.01"
                                                Else
                                                    pjRubr = "16.01.05.02" 'Ajuste 17/08/2023  
                                                End If

                                                If DTOReqF.Ano_Requisicao <= 2019 Then
                                                    pjRubr = pjRubr & ".10"

                                                Else
                                                    pjRubr = pjRubr & ".13"

                                                End If
                                            Else
                                                pjRubr = "16.01.05.02.77"
                                            End If


                                        ' Up to 2021 the empty Case keeps the rubric already
                                        ' chosen above. Later years get the fixed .77 code.
                                        Case FFService.GetFF_288(DTOReqF.Ano_Requisicao, "019") 'CGA
                                            Select Case DTOReqF.Ano_Requisicao
                                                Case Is <= 2021
                                                Case Else : pjRubr = "16.01.05.02.77"
                                            End Select

                                    End Select

                                    ' The same .77 to .78 rewrite as in the receipt branch,
                                    ' applied only to earlier-year guides.
                                    If DTOReqF.Ano_Requisicao >= 2023 AndAlso pjRubr.StartsWith("16") AndAlso pjRubr.EndsWith(".77") Then

                                        pjRubr = pjRubr.Replace(".77", ".78")
                                    End If

                                End If

                                ' Applied to every balance row. A .13 suffix becomes .11 in 2022
                                ' and 2023, and .10 from 2024. For example, 2023 with source 113
                                ' turns "15.01.01.96.13" into "15.01.01.96.11".
                                If DTOReqF.Ano_Requisicao >= 2022 Then
                                    If DTOReqF.Ano_Requisicao >= 2024 Then
                                        If pjRubr.EndsWith(".13") Then
                                            pjRubr = Replace(pjRubr, ".13", ".10")

                                        End If
                                    Else
                                        If pjRubr.EndsWith(".13") Then
                                            pjRubr = Replace(pjRubr, ".13", ".11")

                                        End If

                                    End If

                                End If

                                TabGuias.Rows.Add(Left(FFService.GetConversaoFFParaExp(ffGuia, DTOReqF.Ano_Requisicao), 3), g.Numero_Guia, g.Data_Pagamento, sDataPg, pjRubr, UtilService.Arredonda(valSaldo, 2))

                            Next

                        End If

                    Next

                Next

                ' Revenue guides are read by requisition number only, leaving out zero-value lines
                ' and guides with GuiaMaterial equal to zero. The year filter is applied
                ' afterwards on the returned table.
                Dim ds As DataSet = DB.Select(D_ReceitasEstado.Columns.Rubrica,
                                              G_GuiaReceita.NGuiaColumn.QualifiedName,
                                              G_GuiaReceita.DataGuiaColumn.QualifiedName,
                                              G_GuiaReceita.AnoEconomicoColumn.QualifiedName,
                                              G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName,
                                              G_GuiaReceitaDiscriminada.Columns.Valor) _
                    .From(G_GuiaReceitaDiscriminada.Schema) _
                    .InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn) _
                    .InnerJoin(G_GuiaReceita.PK_GuiaReceitaColumn, G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn) _
                    .Where(G_GuiaReceita.Columns.NRequisicaoFundos).IsEqualTo(DTOReqF.Numero_Requisicao) _
                    .And(G_GuiaReceitaDiscriminada.Columns.Valor).IsNotEqualTo(0) _
                    .And(G_GuiaReceita.Columns.GuiaMaterial).IsNotEqualTo(0) _
                    .ExecuteDataSet()
                ' DataTable.Select keeps only rows whose AnoEconomico equals the requisition year.
                For Each r_G_receita As DataRow In ds.Tables(0).Select("AnoEconomico = " & DTOReqF.Ano_Requisicao & "")

                    Dim rubAux As String = r_G_receita.[Try](Of String)("Rubrica", "")
                    Dim valor As Double = r_G_receita.[Try](Of Double)("Valor", 0)
                    ' The guide number goes through GetNumGuiaReceitaParaIGEFE before it is
                    ' stored. A missing number is passed as "0".
                    Dim gNumero As String = (New GuiasService).GetNumGuiaReceitaParaIGEFE(r_G_receita.[Try](Of String)("NGuia", "0"))
                    ' A missing date falls back to 1 January 1900, so DataTexto is still filled,
                    ' with day 1 and the January abbreviation.
                    Dim dData As Date = r_G_receita.[Try](Of Date)("DataGuia", New Date(1900, 1, 1)).Date
                    Dim iDia As Integer = dData.Day
                    Dim sMes As String = UtilService.NomeDoMesAbreviado(dData.Month, True)
                    Dim ffAux As String = r_G_receita.[Try](Of String)("FonteFinanciamento", "0")

                    ' From 2024 the lookup uses _RubricaGuia only. From 2019 to 2023 it uses
                    ' _RubricaGuia_ComRef only. An unmatched code is kept as it is.
                    If DTOReqF.Ano_Requisicao >= 2019 Then

                        Dim dtoRubEco2019 As DTORubricasReceita2019 = Nothing

                        If DTOReqF.Ano_Requisicao >= 2024 Then
                            dtoRubEco2019 = lstRubReceita2019.FirstOrDefault(Function(w) w._RubricaGuia = rubAux)

                        Else
                            dtoRubEco2019 = lstRubReceita2019.FirstOrDefault(Function(w) w._RubricaGuia_ComRef = rubAux)
                        End If

                        If dtoRubEco2019 IsNot Nothing Then : rubAux = dtoRubEco2019._RubricaParaGuia

                        End If

                    End If

                    ' The source is compared by its first three characters. A 288 source replaces
                    ' any translated rubric with the CGA code.
                    Dim ffSSS As String = Left(r_G_receita.[Try](Of String)("FonteFinanciamento", "0"), 3)

                    ' The .13 code set here is not rewritten to .10 or .11, because that rewrite
                    ' happens only in the balance return branch.
                    If ffSSS = FFService.GetFF_288(DTOReqF.Ano_Requisicao, "") Then
                        Select Case DTOReqF.Ano_Requisicao
                            Case Is <= 2019 : rubAux = "16.01.05.02.10"
                            Case Else : rubAux = "16.01.05.02.13"
                        End Select

                    End If

                    ' From 2024, sources starting with "311" change these two revenue codes to
                    ' different ones. Other codes pass through unchanged.
                    If DTOReqF.Ano_Requisicao >= 2024 AndAlso ffSSS.StartsWith("311") Then

                        Select Case rubAux
                            Case "06.03.01.99.78" : rubAux = "06.03.01.99.99"

                            Case "09.04.03.01.78" : rubAux = "10.03.01.01.99"

                        End Select

                    End If

                    ' Unlike the other branches, the stored payment date comes from the formatted
                    ' guide date, and DataTexto is always filled.
                    TabGuias.Rows.Add(Left(FFService.GetConversaoFFParaExp(r_G_receita.[Try](Of String)("FonteFinanciamento", "0"), DTOReqF.Ano_Requisicao), 3),
                                      gNumero, dData.To_ddmmyyyy_ZeroPadded, CType(iDia, String) & "." & sMes, rubAux, UtilService.Arredonda(valor, 2))

                Next

                TabGuias.Sort("NumGuia")

                ' Callers read the tables by position: activity table first, guide table second.
                lstDT.Add(TabFF_Atividades)
                lstDT.Add(TabGuias)

                Return lstDT

            End If

        End Function

    End Class

End Namespace
