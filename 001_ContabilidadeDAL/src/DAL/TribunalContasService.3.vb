' Builds revenue lines for the Tribunal de Contas report as DTOTribunalContasReceita rows for one
' school and year, in two separate ways. GetTribunalContas_Receitas_Apartir2014 sums cash-sheet
' debits per rubric with a hand-built SQL query. It then adds fixed-rubric rows computed from the
' registers of the school's ContaGerencia DTO, appending in a single pass with no sorting.
' GetTribunalContas_Receitas_Apartir2016 instead gathers revenue budget lines for each funding
' source and tags each line with a three-character FF code. It passes them, with POC movements,
' postings and a rubric map, to TribunalContas_Receitas_CriaLinhas, which fills the list it
' returns. The two methods share no state, and each creates its own service objects on every call.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports MilaLia.Core.SQL
Imports SubSonic

Namespace DAL
    Partial Public Class TribunalContasService
        ''' <summary>
        ''' Builds rows only when PKTribunalContas is 0. They come from the year's D5 cash-sheet
        ''' debits and, when the school has a ContaGerencia for FKAnoEconomico, from that DTO's
        ''' registers. UsaSase is used only as an argument to GetContaGerencia.
        ''' </summary>
        Public Function GetTribunalContas_Receitas_Apartir2014(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer, UsaSase As Boolean) As List(Of DALDTOs.DTOTribunalContasReceita)

            ' Every branch appends to this list and it is returned unsorted, so rows keep the
            ' order in which they are added.
            Dim DTOTCReceita As New List(Of DALDTOs.DTOTribunalContasReceita)

            ' The Else branch is empty, so a nonzero PKTribunalContas yields an empty list.
            If (PKTribunalContas = 0) Then

                Dim AnoEconService As New AnoEconomicoConfService

                ' Record for FKAnoEconomico; its Ano filters the query and is the year passed to
                ' every FFService lookup below.
                Dim RAnoEconInicio As New DALContab.D_AnoEconomico(FKAnoEconomico)
                'Rubricas OrcamentaisReceita
                Dim qRO As String = ""

                ' Sums EscolaDebito per rubric by joining rubric, sheet entry, sheet, state
                ' revenue and funding source. A rubric without a matching row in any of these
                ' inner joins drops out.
                qRO = "SELECT SUM(" & DALContab.M_FolhaCofre.Columns.EscolaDebito & ") AS Total, " & DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & ", " &
                    DALContab.D_RubricasOrcamentais.DescricaoColumn.QualifiedName & ", " &
                    DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado & ", " &
                    DALContab.D_ReceitasEstado.Columns.Rubrica & ", " &
                    DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " " &
                    "FROM " & DALContab.Tables.D_RubricasOrcamentais & " INNER JOIN "
                qRO &= DALContab.Tables.M_FolhaCofreEntrada & " ON " & DALContab.Tables.D_RubricasOrcamentais & "." & DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " &
                    DALContab.Tables.M_FolhaCofreEntrada & "." & DALContab.M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " INNER JOIN "
                qRO &= DALContab.Tables.M_FolhaCofre & " ON " & DALContab.Tables.M_FolhaCofreEntrada & "." & DALContab.M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " &
                    DALContab.Tables.M_FolhaCofre & "." & DALContab.M_FolhaCofre.Columns.PK_FolhaCofre & " INNER JOIN "
                qRO &= DALContab.Tables.D_ReceitasEstado & " ON " & DALContab.D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " &
                    DALContab.D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " INNER JOIN "
                qRO &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " &
                    DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
                ' The school is bound as @IDEscola, while the year is concatenated as an integer.
                ' Only sheets with ColunaCaixa 'D5' and a Data in that calendar year are counted.
                qRO &= "WHERE (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND " &
                      "(" & DALContab.M_FolhaCofre.Columns.ColunaCaixa & " = 'D5') AND " &
                      "(YEAR(" & DALContab.M_FolhaCofre.Columns.Data & ") = " & RAnoEconInicio.Ano & ") "
                ' Groups on the PK plus every other selected non-aggregate column, as SQL
                ' requires, giving one summed row per rubric.
                qRO &= "GROUP BY " & DALContab.D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & ", " &
                    DALContab.D_RubricasOrcamentais.DescricaoColumn.QualifiedName & ", " &
                    DALContab.D_RubricasOrcamentais.Columns.FK_ReceitaEstado & ", " &
                    DALContab.D_ReceitasEstado.Columns.Rubrica & ", " &
                    DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "  "

                Dim dtRO As DataTable
                ' SQL.Q runs the text on the Contabilidade connection and returns a DataTable.
                ' With no matching sheets it has no rows, and no rubric lines are added.
                dtRO = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qRO, SQL.Parameter("IDEscola", IDEscola))

                For Each DRow As DataRow In dtRO.Rows

                    ' A missing source number falls back to the year's FF 111 code, so every query
                    ' line carries an FF.
                    Dim NumFF As String = DataRows.Try(DRow, "NumFonteFinanciamento", FFService.GetFF_111(RAnoEconInicio.Ano, ""))
                    Dim Rubrica As String = Mid(DataRows.Try(DRow, "Rubrica", ""), 1, 8)
                    If (Rubrica = "17.03.01") Then
                        Rubrica = "17.03.00"
                    End If
                    ' A description "X" with source "123" becomes "X (FF 123)".
                    Dim Descricao As String = DataRows.Try(DRow, "Descricao", "") & " (FF " & NumFF & ")"
                    Dim Montante As Double = DataRows.Try(DRow, "Total", 0.0)
                    Dim PKRubricaOrcamental As Integer = DataRows.Try(DRow, "PK_RubricaOrcamental", 0)

                    ' Each row puts the same amount, rounded to two decimals, in five of the
                    ' constructor's value slots, 0 in the others and 100 just before the FF code.
                    ' Every fixed-rubric row below follows this pattern.
                    DTOTCReceita.Add(New DALDTOs.DTOTribunalContasReceita(0,
                    Rubrica,
                    Descricao,
                    UtilService.Arredonda(Montante, 2),
                    0,
                    UtilService.Arredonda(Montante, 2),
                    0,
                    UtilService.Arredonda(Montante, 2),
                    0,
                    UtilService.Arredonda(Montante, 2),
                    0,
                    0,
                    UtilService.Arredonda(Montante, 2),
                    0,
                    100,
                    NumFF))

                Next


                'Saldos e Reposições
                Dim ContGerService As New ContaGerenciaService
                Dim dataInicio As New Date(1900, 1, 1)
                Dim dataTermo As New Date(1900, 1, 1)

                ' When the school has no ContaGerencia for the year this is 0, and all
                ' fixed-rubric rows are skipped.
                Dim PKContaGerencia As Integer = ContGerService.GetPKContaGerencia(IDEscola, FKAnoEconomico)
                If (PKContaGerencia <> 0) Then

                    Dim RContaGerencia As New DALContab.M_ContaGerencia(PKContaGerencia)
                    If RContaGerencia.DataTermoHasValue Then
                        dataTermo = RContaGerencia.DataTermo.Date
                    End If
                    If RContaGerencia.DataInicioHasValue Then
                        dataInicio = RContaGerencia.DataInicio.Date
                    End If

                    ' Supplies the three register lists read below: OrcamEstado, OrcamDespesas and
                    ' ReceitasProprias.
                    Dim DTOContGer As DALDTOs.DTOContaGerencia = ContGerService.GetContaGerencia(0, FKAnoEconomico, PKContaGerencia, False, UsaSase)

                    'Orçamento Estado
                    Dim MontanteDespEstado = 0.0
                    Dim MontanteReposicaoOrigEstado = 0.0
                    ' Only registers of type "1" or "2" are read; all others are ignored.
                    For Each row As DALDTOs.DTOContGerenciaRegisto In
                        (From u In DTOContGer.OrcamEstado_Registos
                         Where {"1", "2"}.Contains(u.Tipo_Registo))

                        ' Type 1 always counts as state expense, while type 2 is split by code.
                        ' For example, type 1 of 500, type 2 coded 11.02.00 of 40 and another type
                        ' 2 of 60 give 560 expense and 40 refund.
                        If row.Tipo_Registo = "1" Then
                            MontanteDespEstado += row.Valor_Debito
                        ElseIf row.Codigo_Registo = "11.02.00" Then
                            MontanteReposicaoOrigEstado += row.Valor_Debito
                        Else
                            MontanteDespEstado += row.Valor_Debito
                        End If
                    Next

                    ' A zero total adds no row, so a year without state movement shows no 06.03.01
                    ' line. The refund check below works the same way.
                    If (MontanteDespEstado <> 0) Then
                        DTOTCReceita.Add(New DALDTOs.DTOTribunalContasReceita(0,
                        "06.03.01",
                        "Estado (FF " & FFService.GetFF_111(RAnoEconInicio.Ano, "") & ")",
                        UtilService.Arredonda(MontanteDespEstado, 2),
                        0,
                        UtilService.Arredonda(MontanteDespEstado, 2),
                        0,
                        UtilService.Arredonda(MontanteDespEstado, 2),
                        0,
                        UtilService.Arredonda(MontanteDespEstado, 2),
                        0,
                        0,
                        UtilService.Arredonda(MontanteDespEstado, 2),
                        0,
                        100,
                        FFService.GetFF_111(RAnoEconInicio.Ano, "")))
                    End If


                    If (MontanteReposicaoOrigEstado <> 0) Then
                        ' Carries the same description and FF 111 code as the expense row, and
                        ' differs only in rubric 10.03.01.
                        DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                    "10.03.01",
                    "Estado (FF " & FFService.GetFF_111(RAnoEconInicio.Ano, "") & ")",
                    UtilService.Arredonda(MontanteReposicaoOrigEstado, 2),
                    0,
                    UtilService.Arredonda(MontanteReposicaoOrigEstado, 2),
                    0,
                    UtilService.Arredonda(MontanteReposicaoOrigEstado, 2),
                    0,
                    UtilService.Arredonda(MontanteReposicaoOrigEstado, 2),
                    0,
                    0,
                    UtilService.Arredonda(MontanteReposicaoOrigEstado, 2),
                    0,
                    100,
                    FFService.GetFF_111(RAnoEconInicio.Ano, "")))
                    End If


                    'Receitas Autarquias
                    Dim Montante123 As Double = (From u In DTOContGer.OrcamDespesas_Registos
                                                 Where u.FF = FFService.GetFF_123(RAnoEconInicio.Ano, "") AndAlso Not (u.Tipo_Registo = "2" AndAlso u.Codigo_Registo = "11.02.00")).Sum(Function(x) x.Valor_Debito)

                    ' Montante123 sums Valor_Debito of the expense-budget records with the year's
                    ' FF 123 code, except type 2 refunds coded 11.02.00.
                    If (Montante123 <> 0) Then
                        DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                                        "06.06.04",
                                        "Outras transferências (FF " & FFService.GetFF_123(RAnoEconInicio.Ano, "") & ")",
                                        UtilService.Arredonda(Montante123, 2),
                                        0,
                                        UtilService.Arredonda(Montante123, 2),
                                        0,
                                        UtilService.Arredonda(Montante123, 2),
                                        0,
                                        UtilService.Arredonda(Montante123, 2),
                                        0,
                                        0,
                                        UtilService.Arredonda(Montante123, 2),
                                        0,
                                        100,
                                        FFService.GetFF_123(RAnoEconInicio.Ano, "")))
                    End If

                    ' Takes exactly the records the previous sum left out, so the two amounts
                    ' together equal all FF 123 debits. For example, 1,000 in FF 123, of which 150
                    ' is a type 2 refund coded 11.02.00, yields 850 under 06.06.04 and 150 here.
                    Dim Montante123Reposicao As Double = (From u In DTOContGer.OrcamDespesas_Registos
                                                          Where u.FF = FFService.GetFF_123(RAnoEconInicio.Ano, "") AndAlso u.Tipo_Registo = "2" AndAlso u.Codigo_Registo = "11.02.00").Sum(Function(x) x.Valor_Debito)

                    If (Montante123Reposicao <> 0) Then
                        DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                                        "10.03.01",
                                        "Outras transferências (FF " & FFService.GetFF_123(RAnoEconInicio.Ano, "") & ")",
                                        UtilService.Arredonda(Montante123Reposicao, 2),
                                        0,
                                        UtilService.Arredonda(Montante123Reposicao, 2),
                                        0,
                                        UtilService.Arredonda(Montante123Reposicao, 2),
                                        0,
                                        UtilService.Arredonda(Montante123Reposicao, 2),
                                        0,
                                        0,
                                        UtilService.Arredonda(Montante123Reposicao, 2),
                                        0,
                                        100,
                                        FFService.GetFF_123(RAnoEconInicio.Ano, "")))
                    End If

                    ' Codes checked for co-financing and refunds: three before 2016 and nine from
                    ' 2016 on. The later list replaces the earlier one rather than extending it.
                    Dim ListaFFCodRubricas As New List(Of String) From {
                            FFService.GetFF_129(RAnoEconInicio.Ano, ""),
                            "242",
                            "280"
                        }
                    If RAnoEconInicio.Ano >= 2016 Then
                        ListaFFCodRubricas = New List(Of String) From {
                            FFService.GetFF_111(RAnoEconInicio.Ano, ""),
                            FFService.GetFF_119(RAnoEconInicio.Ano, ""),
                            FFService.GetFF_121(RAnoEconInicio.Ano, ""),
                            FFService.GetFF_123(RAnoEconInicio.Ano, "019"),
                            FFService.GetFF_129(RAnoEconInicio.Ano, ""),
                            FFService.GetFF_129(RAnoEconInicio.Ano, "019"),
                            "242",
                            "242019",
                            "280"
                        }
                    End If
                    ' Each code can add up to two rows, a 06.06.03 and then a 10.03.01, in list
                    ' order.
                    For i = 0 To ListaFFCodRubricas.Count - 1

                        Dim FFCod As String = ListaFFCodRubricas(i)

                        ' The co-financing (06.06.03) match is on FF joined to Codigo_Registo. An
                        ' entry such as "242019" matches any record whose two fields join to that
                        ' text. A bare "242" matches FF 242 only with an empty or Nothing code,
                        ' because VB's & treats Nothing as "". The refund (10.03.01) takes the
                        ' records of that FF coded 11.02.00, as the FF 123 refund above.
                        Dim MontCO As Double = (From u In DTOContGer.OrcamDespesas_Registos
                                                Where u.FF & u.Codigo_Registo = FFCod).Sum(Function(x) x.Valor_Debito)

                        ' Unlike the FF 123 refund, this ignores Tipo_Registo and compares only
                        ' the FF field. An entry such as "242019" adds a refund only when a
                        ' record's FF itself holds that text.
                        Dim MontReposicao As Double = (From u In DTOContGer.OrcamDespesas_Registos
                                                       Where u.FF = FFCod AndAlso u.Codigo_Registo = "11.02.00").Sum(Function(x) x.Valor_Debito)

                        ' A record coded 11.02.00 joins to its FF followed by "11.02.00", which no
                        ' bare code equals. It can therefore count as a refund without also
                        ' entering MontCO for the same entry.
                        If (MontCO <> 0) Then
                            DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                                        "06.06.03",
                                        "Financiamento comunitário em projectos co-financiados (FF " & FFCod & ")",
                                        UtilService.Arredonda(MontCO, 2),
                                        0,
                                        UtilService.Arredonda(MontCO, 2),
                                        0,
                                        UtilService.Arredonda(MontCO, 2),
                                        0,
                                        UtilService.Arredonda(MontCO, 2),
                                        0,
                                        0,
                                        UtilService.Arredonda(MontCO, 2),
                                        0,
                                        100,
                                        FFCod))
                        End If

                        If (MontReposicao <> 0) Then
                            DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                                        "10.03.01",
                                        "Outras transferências (FF (" & FFCod & "))",
                                        UtilService.Arredonda(MontReposicao, 2),
                                        0,
                                        UtilService.Arredonda(MontReposicao, 2),
                                        0,
                                        UtilService.Arredonda(MontReposicao, 2),
                                        0,
                                        UtilService.Arredonda(MontReposicao, 2),
                                        0,
                                        0,
                                        UtilService.Arredonda(MontReposicao, 2),
                                        0,
                                        100,
                                        FFCod))
                        End If

                    Next

                    ' The consigned row is labelled with the year's FF 123 code, whatever FF the
                    ' ReceitasProprias registers carry.
                    Dim FFConsignado = FFService.GetFF_123(RAnoEconInicio.Ano, "")

                    ' Every type 2 own-revenue register counts, with no filter on code or FF.
                    Dim Montante16conginado As Double = (From u In DTOContGer.ReceitasProprias_Registos
                                                         Where u.Tipo_Registo = "2").Sum(Function(x) x.Valor_Debito)

                    If (Montante16conginado <> 0) Then
                        DTOTCReceita.Add(New DTOTribunalContasReceita(0,
                        "16.01.03",
                        "Na posse do serviço Consignado (FF " & FFConsignado & ")",
                        UtilService.Arredonda(Montante16conginado, 2),
                        0,
                        UtilService.Arredonda(Montante16conginado, 2),
                        0,
                        UtilService.Arredonda(Montante16conginado, 2),
                        0,
                        UtilService.Arredonda(Montante16conginado, 2),
                        0,
                        0,
                        UtilService.Arredonda(Montante16conginado, 2),
                        0,
                        100,
                        FFConsignado))
                    End If

                End If

            Else

            End If

            ' Both branches reach this point. The caller gets the query rows first, then the
            ' ContaGerencia rows in the order built above.
            Return DTOTCReceita

        End Function

        ''' <summary>
        ''' Builds the list from revenue budget lines gathered for every funding source of the year.
        ''' TribunalContas_Receitas_CriaLinhas then turns them into report rows, using POC movements
        ''' and postings. PBar may be Nothing. ConsiderarReceitaComoRepSaldos decides whether SASE
        ''' 1.2.3 sources and 15.01.01 rubrics are kept.
        ''' </summary>
        Public Function GetTribunalContas_Receitas_Apartir2016(PKTribunalContas As Integer, IDEscola As Integer, Ano As Integer, PBar As ProgressReporter, ConsiderarReceitaComoRepSaldos As Boolean) As List(Of DALDTOs.DTOTribunalContasReceita)
            Dim AnoTC = Ano
            Dim ListaTCReceita As New List(Of DALDTOs.DTOTribunalContasReceita)
            Dim ListaOrcamentosReceitaLinha As New List(Of DTOOrcamentoReceitaLinha)
            Dim OrcamentoNEService As New OrcamentoService
            Dim cSer As New ContasOrcamentoService
            ' Covers 1 January to 31 December of the year from GetAnoCivilCorreto. The same range
            ' is used for the movement query and the budget lines.
            Dim DataInicioAno = New Date(UtilService.GetAnoCivilCorreto(AnoTC), 1, 1).Date
            Dim DataFimAno = New Date(UtilService.GetAnoCivilCorreto(AnoTC), 12, 31).Date
            Dim mapeador As New MapeadorLancamentosPoc
            ' Map for AnoTC, passed on unchanged to CriaLinhas.
            Dim dictMapeadorReceitasEstado = mapeador.getMapeadorReceitasEstadoPOC(AnoTC)

            ' The school's movements for the whole date range, fetched once and passed on to
            ' CriaLinhas.
            Dim ListaMovimentosPOC_POCE005 = cSer.getMovimentosPOC_POCE005(IDEscola, DataInicioAno, DataFimAno)

            Dim cFF As New TabelasService
            Dim LDTOFonteFinanciamento As List(Of DTOFonteFinanciamento) = cFF.GetListaFontesFinanciamento(AnoTC, False)

            ' The maximum is one more than the number of sources and is set before the SASE filter
            ' below. Progress advances by one for each source processed.
            If PBar IsNot Nothing Then
                PBar.SetMinMaxProgressBar(1, LDTOFonteFinanciamento.Count + 1)
            End If
            Dim PValue As Integer = 0
            ' Collects each distinct three-character FF code in the order first met; CriaLinhas
            ' receives it as the list of codes.
            Dim ListaParasPreenherTodaAsContasLancadasParaaFFSuperior As New List(Of String)

            If ConsiderarReceitaComoRepSaldos = False Then
                ' Drops sources whose number contains "1.2.3" and ends with "SASE". With the flag
                ' True, they are processed like the rest.
                LDTOFonteFinanciamento.RemoveAll(Function(x) x.Numero_FonteFianciamento.Contains("1.2.3") AndAlso x.Numero_FonteFianciamento.EndsWith("SASE"))
            End If

            For Each DTOFF In LDTOFonteFinanciamento
                ' Sources whose numbers share their first three characters get the same _FFCod on
                ' their lines. A number shorter than three characters is kept whole.
                Dim NumFF As String = Left(DTOFF.Numero_FonteFianciamento, 3)
                PValue += 1
                If PBar IsNot Nothing Then
                    PBar.ReportProgress(PValue, "", "A Processar FF " & DTOFF.Numero_FonteFianciamento & "")
                End If

                ' This source's lines for the school within the date range; the flag and year are
                ' passed through.
                Dim ListaOrcamentoReceitaLinha As List(Of DTOOrcamentoReceitaLinha) =
                    OrcamentoNEService.GetLinhasOrcamentoReceita(IDEscola,
                                                                 DTOFF.PK_FonteFinanciamento,
                                                                 DataInicioAno,
                                                                 DataFimAno, ConsiderarReceitaComoRepSaldos, AnoTC)

                If ConsiderarReceitaComoRepSaldos = False Then
                    ' Removes lines whose state-revenue rubric contains "15.01.01", under the same
                    ' flag that filters the SASE sources above.
                    ListaOrcamentoReceitaLinha.RemoveAll(Function(x) x._RubricaReceitaEstado.Contains("15.01.01"))
                End If

                ' Stamps every line with the source's short code, so each line keeps its FF once
                ' all are merged into one list.
                ListaOrcamentoReceitaLinha.ForEach(Sub(d)
                                                       d._FFCod = NumFF

                                                   End Sub)

                If (ListaParasPreenherTodaAsContasLancadasParaaFFSuperior.Contains(NumFF) = False) Then
                    ListaParasPreenherTodaAsContasLancadasParaaFFSuperior.Add(NumFF)
                End If

                ListaOrcamentosReceitaLinha.AddRange(ListaOrcamentoReceitaLinha)

            Next

            ' Distinct state-revenue rubrics across all sources, each appearing once however many
            ' lines share it.
            Dim LDistinctRubricaEstado = ListaOrcamentosReceitaLinha.Select(Function(x) x._RubricaReceitaEstado).Distinct.ToList
            Dim ListaPKOrcamentoReceitaValor As List(Of Integer) = ListaOrcamentosReceitaLinha.Select(Function(x) x._PKOrcamentoReceitaValor).Distinct.ToList
            ' An empty key list is replaced by one holding -99, so the postings query always
            ' receives at least one key.
            If ListaPKOrcamentoReceitaValor.Count = 0 Then
                ListaPKOrcamentoReceitaValor.Add(-99)
            End If
            ' Postings for these budget values with origin ORCRECINIC; those whose _PKOrigem is 0
            ' are dropped.
            Dim LDTOContaPOCOrcamentoEstado = cSer.GetLancamentosPOCOrcamentoReceitas(IDEscola, AnoTC, ListaPKOrcamentoReceitaValor, OrigemLancamento.ORCRECINIC.NomeReduzido).FindAll(Function(x) x._PKOrigem <> 0)

            ' ListaTCReceita goes in empty, so the rows returned are whatever this call adds to
            ' it.
            TribunalContas_Receitas_CriaLinhas(IDEscola, AnoTC, ListaTCReceita, LDistinctRubricaEstado, ListaParasPreenherTodaAsContasLancadasParaaFFSuperior, ListaOrcamentosReceitaLinha, LDTOContaPOCOrcamentoEstado, dictMapeadorReceitasEstado, ListaMovimentosPOC_POCE005, ConsiderarReceitaComoRepSaldos)

            Return ListaTCReceita
        End Function


    End Class
End Namespace
