' Builds the two tables of a funds-request export. The first is a map of budget lines per funding
' source, with seven activity columns and a total. The second lists guide lines: receipt guides,
' balance-return guides and material revenue guides, each with its economic classification code
' and value. Reversed request amounts are first folded into the request's own lines. Guide
' funding-source names are then merged. The map is aggregated per source, and each guide's detail
' rows are queried and mapped to export codes. The request's line and guide lists are changed in
' place. Option Strict Off allows the late-bound conversions from DataRow fields and from
' Nome_Atividade to Integer.
Option Strict Off

Imports ClosedXML
Imports ClosedXML.Excel
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports Xceed.Words.NET
Imports Contabilidade.BE
Imports System.Web
Imports Inovar.MoreLinq
Imports Newtonsoft.Json
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
    Partial Public Class ImpressoesService

        ''' <summary>
        ''' Returns the map table at index 0 and the guide table at index 1. LAtiv gives activity
        ''' ids in column order, so LAtiv(0) fills Activ190, LAtiv(1) Activ191 and so on up to
        ''' LAtiv(6) in Activ198. A record only reaches a column when its activity matches one of
        ''' those first seven entries.
        ''' </summary>
        Public Function ImprimirMapaC003_2025(DTOReqF As DTORequisicaoFundos, LAtiv As List(Of Integer)) As List(Of DataTable)
            Dim Resultado As New List(Of DataTable)

            'criação das Tabelas origiginais
            'Origem MAPA
            Dim DTMapa As New DataTable
            ' FF holds only the first three characters of the export funding source. Rubrica,
            ' Alinea and SubAlinea come from the request line, and the seven Double columns are
            ' per-activity sums rounded to two places.
            DTMapa.Columns.Add("FF", GetType(String))
            DTMapa.Columns.Add("Rubrica", GetType(String))
            DTMapa.Columns.Add("Alinea", GetType(String))
            DTMapa.Columns.Add("SubAlinea", GetType(String))
            DTMapa.Columns.Add("Activ190", GetType(Double))
            DTMapa.Columns.Add("Activ191", GetType(Double))
            DTMapa.Columns.Add("Activ192", GetType(Double))
            DTMapa.Columns.Add("Activ197", GetType(Double))
            DTMapa.Columns.Add("Activ199", GetType(Double))
            DTMapa.Columns.Add("Activ112", GetType(Double))
            DTMapa.Columns.Add("Activ198", GetType(Double))
            DTMapa.Columns.Add("Total", GetType(Double))
            DTMapa.AcceptChanges()

            'Origem Guias
            Dim DtGuias1 As New DataTable
            ' Rows from all three guide sources share this layout: DataPagamento is the raw date
            ' text, DataTexto is the "day.month" label and ClassificacaoEconomica is the mapped
            ' code.
            DtGuias1.Columns.Add("FontesFinanciamento", GetType(String))
            DtGuias1.Columns.Add("NumGuia", GetType(String)) ' agrupar estes dois campos
            DtGuias1.Columns.Add("DataPagamento", GetType(String))
            DtGuias1.Columns.Add("DataTexto", GetType(String))
            DtGuias1.Columns.Add("ClassificacaoEconomica", GetType(String))
            DtGuias1.Columns.Add("Valor", GetType(Double))
            DtGuias1.AcceptChanges()


            Dim ListaRubRP As New List(Of DTOGuias.RubRPExportacao)
            ' The RP rubric list is loaded only from 2025, and earlier years leave it empty. That
            ' skips the guide-type override for the 288 source further down.
            If DTOReqF.Ano_Requisicao >= 2025 Then
                ListaRubRP = GuiasServiceNew.GetRubricasGuiasRP_ExportacaoIGEFE(DTOReqF.Ano_Requisicao)
            End If

            'Controlo de alteração de valores de regularizações no IGEFE *****
            Dim ListRubricasEstornar As List(Of DTORequisicaoFundosRubrica) = DTOReqF.Requisicao_Rubricas 'Para onde foram transferidos os saldos negativos das regularizações
            ' ListRubricasEstornar is the same List object as DTOReqF.Requisicao_Rubricas, so
            ' every change below also alters the caller's request lines.
            Dim Req As List(Of DTORequisicaoFundosRubrica) = New RequisicaoFundosService().GetRequisicaoFundosEstornada(DTOReqF.Numero_Requisicao, DTOReqF.Ano_Requisicao, 1)

            ' Each reversed entry is added to the first request line with the same rubric,
            ' activity and funding source, and also the same classification when it has one. For
            ' example, a line of 100 with a reversed entry of -30 becomes 70. Entries with no
            ' matching line are dropped.
            For Each Info In Req
                Dim FKAtivid As Integer = Info.FK_Atividade
                Dim FKFF As Integer = Info.FK_FonteFinanciamento
                Dim FKRub As Integer = Info.FK_Rubrica
                Dim FKClassif As Integer = Info.FkClassificacao

                Dim recInfo As DTORequisicaoFundosRubrica = Nothing

                If FKClassif > 0 Then
                    recInfo = ListRubricasEstornar.FirstOrDefault(Function(p) p.FK_Rubrica = FKRub AndAlso p.FK_Atividade = FKAtivid AndAlso p.FK_FonteFinanciamento = FKFF AndAlso p.FkClassificacao = FKClassif)
                Else
                    recInfo = ListRubricasEstornar.FirstOrDefault(Function(p) p.FK_Rubrica = FKRub AndAlso p.FK_Atividade = FKAtivid AndAlso p.FK_FonteFinanciamento = FKFF)
                End If

                If recInfo IsNot Nothing Then
                    recInfo.Valor_Rubrica = recInfo.Valor_Rubrica + Info.Valor_Rubrica
                End If
            Next


            ' Guias also shares the caller's list, so the funding-source renaming below persists
            ' on the request object.
            Dim Guias As List(Of DTORequisicaoFundosGuia) = DTOReqF.Requisicao_Guias

            'para alterar as fontes de financiamento com base no ano da requisição(caso 3 dígitos)
            For Each g In Guias.Where(Function(p) p.Nome_FF = FFService.GetFF_123(DTOReqF.Ano_Requisicao) OrElse
                                                   p.Nome_FF = FFService.GetFF_129(DTOReqF.Ano_Requisicao) OrElse
                                                   p.Nome_FF = FFService.GetFF_123(DTOReqF.Ano_Requisicao, "019") OrElse
                                                   p.Nome_FF = FFService.GetFF_129(DTOReqF.Ano_Requisicao, "019") OrElse
                                                   p.Nome_FF = FFService.GetFF_282(DTOReqF.Ano_Requisicao) OrElse
                                                   p.Nome_FF = FFService.GetFF_243(DTOReqF.Ano_Requisicao) OrElse
                                                   p.Nome_FF = FFService.GetFF_243(DTOReqF.Ano_Requisicao, "019"))
                ' The filter and the cases test the same names. 123 and 129, including their "019"
                ' variants, become 121. 282, 243 and 243/"019" become 288. This must run before
                ' dts2FF is built so that merged sources fall into one group.
                Select Case g.Nome_FF
                    Case FFService.GetFF_123(DTOReqF.Ano_Requisicao),
                         FFService.GetFF_129(DTOReqF.Ano_Requisicao),
                         FFService.GetFF_123(DTOReqF.Ano_Requisicao, "019"),
                         FFService.GetFF_129(DTOReqF.Ano_Requisicao, "019")
                        g.Nome_FF = FFService.GetFF_121(DTOReqF.Ano_Requisicao)
                    Case FFService.GetFF_282(DTOReqF.Ano_Requisicao),
                         FFService.GetFF_243(DTOReqF.Ano_Requisicao),
                         FFService.GetFF_243(DTOReqF.Ano_Requisicao, "019")
                        g.Nome_FF = FFService.GetFF_288(DTOReqF.Ano_Requisicao)
                End Select
            Next

            ' Distinct source names are taken by property name. dts2FF reflects the renamed
            ' guides, while dts1FF keeps the request lines' own names.
            Dim dts1FF As List(Of String) = ListRubricasEstornar.Distinct(Of String)("Nome_FF").ToList
            Dim dts2FF As List(Of String) = Guias.Distinct(Of String)("Nome_FF").ToList
            For i = 0 To dts1FF.Count - 1
                Dim LRubricas = New List(Of Integer)

                ' Classified lines take their classification id as FK_Rubrica and an
                ' eight-character name. The assignment gives the same result on each pass, so
                ' repeating it for every funding source changes nothing after the first pass.
                For Each Rub In ListRubricasEstornar 'Apenas para ficar a rubrica de menor valor na lista
                    If Rub.FkClassificacao > 0 Then
                        Rub.FK_Rubrica = Rub.FkClassificacao
                        Rub.Nome_Rubrica = Left(Rub.Nome_Rubrica, 8)
                    End If
                Next

                For Each Rub In ListRubricasEstornar
                    ' Alinea and sub-alinea are loaded from the database only for unclassified
                    ' lines with a rubric. The lookup runs again on every pass of the outer
                    ' funding-source loop.
                    If Rub.FK_Rubrica > 0 AndAlso Rub.FkClassificacao = 0 Then 'Carrega a rubrica (associação com o código da rubrica)
                        Dim dadosRub As DTORubricaContabilidade = New TabelasService().GetDadosRubricaContabilidade(Rub.FK_Rubrica)
                        Rub.Alinea_Rubrica = dadosRub._Alinea
                        Rub.Sub_Alinea = dadosRub._SubAlinea
                    End If
                    If Rub.Nome_FF = dts1FF(i) Then
                        ' The key is negated for classified lines, so a classification id equal to
                        ' a rubric id does not collide: rubric 42 gives key 42 and classification
                        ' 42 gives -42.
                        Dim ChaveRub As Integer = If(Rub.FkClassificacao > 0, -Rub.FK_Rubrica, Rub.FK_Rubrica)
                        ' LRubricas is reset for each funding source, so each key produces one map
                        ' row per source. The first occurrence has already summed every matching
                        ' line, so later duplicates are skipped.
                        If LRubricas.Contains(ChaveRub) Then
                            Continue For
                        End If
                        Dim LinhaJan As Double = 0
                        Dim LinhaFev As Double = 0
                        Dim LinhaMar As Double = 0
                        Dim LinhaAbr As Double = 0
                        Dim LinhaMai As Double = 0
                        Dim LinhaJun As Double = 0
                        Dim LinhaJul As Double = 0
                        Dim LinhaT As Double = 0

                        ' For each activity, the values of all lines sharing this key,
                        ' classification flag, source and activity are summed.
                        For am = 0 To LAtiv.Count - 1
                            Dim RubInfo = Rub.FK_Rubrica
                            Dim FFInfo = Rub.Nome_FF
                            Dim ativInfo = LAtiv.Item(am)
                            Dim ClassInfo As Boolean = Rub.FkClassificacao > 0

                            For Each rec In ListRubricasEstornar.Where(Function(p) p.FK_Rubrica = RubInfo AndAlso (p.FkClassificacao > 0) = ClassInfo AndAlso p.Nome_FF = FFInfo AndAlso p.FK_Atividade = ativInfo)
                                ' The bucket is chosen by where the record's activity value sits
                                ' in LAtiv, not by the loop index am. A value equal to LAtiv(3),
                                ' for example, is added to LinhaAbr and ends up in the Activ197
                                ' column.
                                Dim MesLinha As Integer = rec.Nome_Atividade
                                Select Case MesLinha
                                    Case LAtiv.Item(0)
                                        LinhaJan = LinhaJan + rec.Valor_Rubrica
                                    Case LAtiv.Item(1)
                                        LinhaFev = LinhaFev + rec.Valor_Rubrica
                                    Case LAtiv.Item(2)
                                        LinhaMar = LinhaMar + rec.Valor_Rubrica
                                    Case LAtiv.Item(3)
                                        LinhaAbr = LinhaAbr + rec.Valor_Rubrica
                                    Case LAtiv.Item(4)
                                        LinhaMai = LinhaMai + rec.Valor_Rubrica
                                    Case LAtiv.Item(5)
                                        LinhaJun = LinhaJun + rec.Valor_Rubrica
                                    Case LAtiv.Item(6)
                                        LinhaJul = LinhaJul + rec.Valor_Rubrica
                                End Select
                            Next
                        Next

                        LRubricas.Add(ChaveRub)
                        ' The total rounds the raw sum, not the sum of the already-rounded cells,
                        ' so it can differ slightly from adding the displayed columns.
                        LinhaT = UtilService.Arredonda(LinhaJan + LinhaFev + LinhaMar + LinhaAbr + LinhaMai + LinhaJun + LinhaJul, 2)
                        ' The funding source is converted to its export form for the year before
                        ' being cut to three characters.
                        DTMapa.Rows.Add(Left(FFService.GetConversaoFFParaExp(Rub.Nome_FF, DTOReqF.Ano_Requisicao), 3), Rub.Nome_Rubrica, Rub.Alinea_Rubrica, Rub.Sub_Alinea, UtilService.Arredonda(LinhaJan, 2), UtilService.Arredonda(LinhaFev, 2), UtilService.Arredonda(LinhaMar, 2), UtilService.Arredonda(LinhaAbr, 2), UtilService.Arredonda(LinhaMai, 2), UtilService.Arredonda(LinhaJun, 2), UtilService.Arredonda(LinhaJul, 2), LinhaT)

                    End If
                Next
            Next

            ' The year's revenue rubric table maps a stored revenue code to the code used on
            ' guides.
            Dim DTRubricas As List(Of DTORubricasReceita2019) = (New AnoEconomicoConfService2()).GetListaRubricasReceita2019(DTOReqF.Ano_Requisicao)

            ' The second pass walks guides grouped by the merged funding-source names.
            For i = 0 To dts2FF.Count - 1
                Dim FFGuia As String = dts2FF(i)
                For Each g In Guias.Where(Function(p) p.Nome_FF = FFGuia)
                    'Data Pagamento modificada, para linha mais inferior do resumo
                    Dim dtpagTxt As String = ""
                    ' The label is the day number, a dot and the abbreviated month name, such as
                    ' "5." plus March's short name. It stays empty when the date text is blank or
                    ' not a date.
                    If g.Data_Pagamento <> "" Then
                        If IsDate(g.Data_Pagamento) Then
                            Dim _dtx As Date = UtilService.CDateMinha(g.Data_Pagamento)
                            Dim _dtd As Integer = _dtx.Day
                            Dim _dtm As String = UtilService.NomeDoMesAbreviado(_dtx.Month, True)
                            dtpagTxt = CStr(_dtd) + "." + _dtm
                        End If
                    End If

                    '  Receita
                    If g.FK_GuiaCompRec <> 0 Then
                        ' Receipt guide details are read as revenue code and value, with zero
                        ' values excluded.
                        Dim DS As DataSet = DB.Select(D_ReceitasEstado.Columns.Rubrica, G_GuiaCompRecDescriminada.Columns.Valor).From(G_GuiaCompRecDescriminada.Schema).
                              InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn).
                              Where(G_GuiaCompRecDescriminada.Columns.FK_GuiaCompRec).IsEqualTo(g.FK_GuiaCompRec).
                              And(G_GuiaCompRecDescriminada.Columns.Valor).IsNotEqualTo(0).
                              ExecuteDataSet

                        For Each Row As DataRow In DS.Tables(0).Rows
                            Dim RubG As String = ""
                            Dim ValorG As Double = 0
                            ' Null fields fall back to an empty code and a value of 0.
                            If Row("Rubrica") IsNot DBNull.Value Then
                                RubG = Row("Rubrica")
                            End If
                            If Row("Valor") IsNot DBNull.Value Then
                                ValorG = Row("Valor")
                            End If

                            ' A match on both code and funding source is preferred, then a match
                            ' on code alone. Without any match, the stored code is written
                            ' unchanged.
                            Dim RecInfo = DTRubricas.FirstOrDefault(Function(p) p._Rubrica = RubG AndAlso p._FF = FFGuia)
                            If RecInfo Is Nothing Then
                                RecInfo = DTRubricas.FirstOrDefault(Function(p) p._Rubrica = RubG)
                            End If
                            If RecInfo IsNot Nothing Then
                                RubG = RecInfo._RubricaParaGuia
                            End If

                            ' For guides carried over from an earlier year, 121 and 288 sources
                            ' get fixed codes. From 2023 the ".77" ending turns into ".78", so
                            ' "16.01.05.01.77" becomes "16.01.05.01.78".
                            If g._GuiaAnosAnteriores_Ano <> 0 AndAlso g._GuiaAnosAnteriores_Ano < DTOReqF.Ano_Requisicao Then
                                Select Case FFGuia
                                    Case FFService.GetFF_121(DTOReqF.Ano_Requisicao)
                                        RubG = "16.01.05.01.77"
                                    Case FFService.GetFF_288(DTOReqF.Ano_Requisicao)
                                        RubG = "16.01.05.02.77"
                                End Select
                                If DTOReqF.Ano_Requisicao >= 2023 AndAlso RubG.StartsWith("16") AndAlso RubG.EndsWith(".77") Then
                                    RubG = RubG.Replace(".77", ".78")
                                End If
                            End If

                            ' Receipt rows use the first three characters of the guide's own
                            ' source name without export conversion, unlike balance-return rows.
                            DtGuias1.Rows.Add(Left(FFGuia, 3), g.Numero_Guia, g.Data_Pagamento, dtpagTxt, RubG, UtilService.Arredonda(ValorG, 2))
                        Next
                    End If

                    '  Despesa
                    If g.FK_GuiaRepSaldos <> 0 Then
                        ' Balance-return details are summed per classification id, with zero
                        ' balances excluded, so each result row is one classification total.
                        Dim DS As DataSet = DB.Select(New Aggregate(G_GuiaRepSaldosDiscriminada.SaldoColumn, "Saldo", AggregateFunction.Sum),
                                                      New Aggregate(G_GuiaRepSaldosDiscriminada.FK_ClassifEconomicaColumn, "FKClassif", AggregateFunction.GroupBy)).From(G_GuiaRepSaldosDiscriminada.Schema).
                              Where(G_GuiaRepSaldosDiscriminada.Columns.FK_GuiaRepSaldos).IsEqualTo(g.FK_GuiaRepSaldos).
                              And(G_GuiaRepSaldosDiscriminada.Columns.Saldo).IsNotEqualTo(0).
                              ExecuteDataSet

                        For Each Row As DataRow In DS.Tables(0).Rows
                            Dim RubG As String = "16.01.03.01.11" 'desconhecido
                            Dim ValorSaldo As Double = 0
                            ' The code depends on the source. 113 has a fixed code, 282 splits on
                            ' whether a classification is present, and 243/"017" has a fixed code.
                            ' 288 depends on the guide type and the RP table, and all other
                            ' sources share a default.
                            If FFGuia = FFService.GetFF_113(DTOReqF.Ano_Requisicao) Then
                                RubG = "15.01.01.96.13"
                            ElseIf FFGuia = FFService.GetFF_282(DTOReqF.Ano_Requisicao) Then
                                If Data.DataRows.Try(Row, "FKClassif", 0) > 0 Then
                                    RubG = "15.01.01.01.13"
                                Else
                                    RubG = "15.01.01.02.13"
                                End If
                            ElseIf FFGuia = FFService.GetFF_243(DTOReqF.Ano_Requisicao, "017") Then
                                RubG = "15.01.01.01.13"
                            ElseIf FFGuia = FFService.GetFF_288(DTOReqF.Ano_Requisicao) Then
                                ' When the guide record is not found, the 288 case falls back to
                                ' the ".02.13" code.
                                Dim guiaR As New G_GuiaRepSaldos(g.FK_GuiaRepSaldos)
                                If Not guiaR.IsNew Then
                                    If guiaR.TipoDeGuia = "RAP" Then 'Controlar também o tipo de guia
                                        RubG = "15.01.01.01.13"
                                    Else
                                        RubG = "15.01.01.02.13"
                                    End If
                                Else
                                    RubG = "15.01.01.02.13"
                                End If
                                ' The guide's predicate methods select an RP table entry by guide
                                ' type, and a found entry replaces the code.
                                If ListaRubRP.Count > 0 Then
                                    Dim rubr As DTOGuias.RubRPExportacao = Nothing
                                    If guiaR.TipoDeGuia = "RNAP" Then
                                        rubr = ListaRubRP.Find(AddressOf g.RubricaRNAP)
                                    ElseIf guiaR.TipoDeGuia = "RNAPNC" Then
                                        rubr = ListaRubRP.Find(AddressOf g.RubricaRNAPNC)
                                    ElseIf guiaR.TipoDeGuia = "RAP" Then
                                        rubr = ListaRubRP.Find(AddressOf g.RubricaRAPNC)
                                    End If

                                    If rubr IsNot Nothing Then
                                        RubG = rubr.Rubrica
                                    End If
                                End If
                            Else
                                RubG = "15.01.01.02.13"
                            End If

                            If Row("Saldo") IsNot DBNull.Value Then
                                ValorSaldo = Row("Saldo")
                            End If

                            ' This is the same earlier-year override as for receipts, also
                            ' covering the "019" and "095" variants of 121 and the "019" variant
                            ' of 288.
                            If g._GuiaAnosAnteriores_Ano <> 0 AndAlso g._GuiaAnosAnteriores_Ano < DTOReqF.Ano_Requisicao Then
                                Select Case FFGuia
                                    Case FFService.GetFF_121(DTOReqF.Ano_Requisicao),
                                         FFService.GetFF_121(DTOReqF.Ano_Requisicao, "019"),
                                         FFService.GetFF_121(DTOReqF.Ano_Requisicao, "095")
                                        RubG = "16.01.05.01.77"
                                    Case FFService.GetFF_288(DTOReqF.Ano_Requisicao)
                                        RubG = "16.01.05.02.77"
                                    Case FFService.GetFF_288(DTOReqF.Ano_Requisicao, "019")
                                        RubG = "16.01.05.02.77"
                                End Select
                                If DTOReqF.Ano_Requisicao >= 2023 AndAlso RubG.StartsWith("16") AndAlso RubG.EndsWith(".77") Then
                                    RubG = RubG.Replace(".77", ".78")
                                End If
                            End If

                            ' A ".13" ending becomes ".10", for example "15.01.01.01.13" becomes
                            ' "15.01.01.01.10".
                            If RubG.EndsWith(".13") Then
                                RubG = Replace(RubG, ".13", ".10")
                            End If

                            ' From 2025 every ".10" in the code becomes ".09", so "15.01.01.02.13"
                            ' ends up as "15.01.01.02.09".
                            If DTOReqF.Ano_Requisicao >= 2025 Then
                                RubG = RubG.Replace(".10", ".09")
                            End If

                            ' The source column is converted to its export form and cut to three
                            ' characters.
                            DtGuias1.Rows.Add(Left(FFService.GetConversaoFFParaExp(FFGuia, DTOReqF.Ano_Requisicao), 3), g.Numero_Guia, g.Data_Pagamento, dtpagTxt, RubG, UtilService.Arredonda(ValorSaldo, 2))
                        Next
                    End If
                Next
            Next


            'Inserir atinvação da Receita por Guia material 5421

            Dim dsr As DataSet = DB.Select(D_ReceitasEstado.Columns.Rubrica, G_GuiaReceita.NGuiaColumn.QualifiedName, G_GuiaReceita.DataGuiaColumn.QualifiedName, G_GuiaReceita.AnoEconomicoColumn.QualifiedName, G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName, G_GuiaReceitaDiscriminada.Columns.Valor).From(G_GuiaReceitaDiscriminada.Schema).
                InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn).
                InnerJoin(G_GuiaReceita.PK_GuiaReceitaColumn, G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn).
                Where(G_GuiaReceita.Columns.NRequisicaoFundos).IsEqualTo(DTOReqF.Numero_Requisicao).
                And(G_GuiaReceitaDiscriminada.Columns.Valor).IsNotEqualTo(0).
                And(G_GuiaReceita.Columns.GuiaMaterial).IsNotEqualTo(0).
                ExecuteDataSet

            ' Material revenue guides linked to this request number with non-zero values are
            ' fetched, and only rows from the request's own economic year are kept.
            For Each rowGR In dsr.Tables(0).Select("AnoEconomico = " & DTOReqF.Ano_Requisicao & "")
                Dim RubG As String = Data.DataRows.Try(rowGR, "Rubrica", "")
                Dim ValorGR As Double = Data.DataRows.Try(rowGR, "Valor", 0.0)
                ' The stored guide number is converted to its export form, using "0" when it is
                ' missing.
                Dim NumG As String = New GuiasService().GetNumGuiaReceitaParaIGEFE(Data.DataRows.Try(rowGR, "NGuia", "0"))
                ' A missing guide date falls back to 1 January 1900, which still yields a day and
                ' month label.
                Dim dtg As Date = Data.DataRows.Try(rowGR, "DataGuia", New Date(1900, 1, 1)).Date
                Dim _dtd As Integer = dtg.Day
                Dim _dtm As String = UtilService.NomeDoMesAbreviado(dtg.Month, True)
                Dim FFGR As String = Data.DataRows.Try(rowGR, "FonteFinanciamento", "0")

                ' Unlike receipt guides, this mapping has no fallback on the code alone: without a
                ' match on both code and source, the stored code stays.
                Dim RecInfo = DTRubricas.FirstOrDefault(Function(p) p._Rubrica = RubG AndAlso p._FF = FFGR)
                If RecInfo IsNot Nothing Then
                    RubG = RecInfo._RubricaParaGuia
                End If

                ' uid is the first three characters of the raw funding source, and it drives both
                ' overrides below.
                Dim uid As String = Left(Data.DataRows.Try(rowGR, "FonteFinanciamento", "0"), 3)

                If uid = FFService.GetFF_288(DTOReqF.Ano_Requisicao) Then
                    RubG = "16.01.05.02.13"
                End If

                'Alterar as rubrica igual V
                If DTOReqF.Ano_Requisicao >= 2024 AndAlso uid.StartsWith("311") Then
                    ' From 2024, for sources starting with "311", these two codes are remapped and
                    ' any other code passes through unchanged.
                    Select Case RubG
                        Case "06.03.01.99.78"
                            RubG = "06.03.01.99.99"
                        Case "09.04.03.01.78"
                            RubG = "10.03.01.01.99"
                    End Select
                End If

                ' The date column here is the guide date formatted from a Date value, while the
                ' other guide rows carry the raw payment date text.
                DtGuias1.Rows.Add(Left(FFService.GetConversaoFFParaExp(Data.DataRows.Try(rowGR, "FonteFinanciamento", "0"), DTOReqF.Ano_Requisicao), 3), NumG, dtg.To_ddmmyyyy_ZeroPadded, CStr(_dtd) + "." + _dtm, RubG, UtilService.Arredonda(ValorGR, 2))
            Next

            ' Rows from receipt, balance-return and material guides are sorted together by guide
            ' number.
            Data.DataTables.Sort(DtGuias1, "NumGuia")

            ' Callers read the result by position: the map first, then the guide lines.
            Resultado.Add(DTMapa)
            Resultado.Add(DtGuias1)
            Return Resultado
        End Function


    End Class
End Namespace
