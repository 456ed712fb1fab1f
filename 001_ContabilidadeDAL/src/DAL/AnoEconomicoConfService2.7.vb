' Repairs the accounting database's economic classification setup for one school and year, and
' fills in state revenue rubrics that are missing for a funding source.
' CheckClassif010204A0A1_Duplicado_2019 keeps one in-use 'P' block row for classification 01.02.04
' A0 A1 in 2019 and detaches the rest, along with their zero-valued duplicate budget lines.
' CheckClassifEconomicaEmFalta compares the school's year rows with the active list from
' MapeadorPOC_Oficial. It either creates missing year rows or sets EmUso and Bloco on them, and
' with ValidarPeloFicheiro it resets first and retires leftovers afterwards.
' AssociaReceitaRubricaFonteFinanciamento creates missing rubrics and shortens their abbreviations
' with GetAbreviaturaReceitaRubOrcamentais. Rows are never deleted here: keys or years are
' multiplied by -1, so equality filters and joins on the original values stop matching them.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class AnoEconomicoConfService2

        ''' <summary>
        ''' Only the school's 2019 year rows with EmUso nonzero and Bloco 'P' are considered; zero
        ''' or one match leaves everything unchanged, and with several matches the first returned
        ''' row survives and each later one is detached. The query has no ORDER BY, so which row
        ''' counts as first depends on the order the server returns.
        ''' </summary>
        Public Sub CheckClassif010204A0A1_Duplicado_2019(ByVal FKEscola As Integer, ByVal UtilizadorLog As String)

            ' Alinea, SubAlinea and Bloco are selected, but only PK_ClassificacaoEcAnoEc and
            ' FK_Classificacao_Economica are read further down.
            Dim sqlText As String =
                "SELECT " &
                DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & ", " &
                DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & ", " &
                DALContab.D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & ", "

            sqlText &=
                DALContab.D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEcColumn.QualifiedName & ", " &
                DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " "
            sqlText &=
                "FROM " & DALContab.Tables.D_ClassificacaoEconomica & " INNER JOIN "

            sqlText &=
                DALContab.Tables.D_ClassificacaoEcAnoEc & " ON " &
                DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " = " &
                DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " "

            sqlText &=
                "WHERE (" &
                DALContab.D_ClassificacaoEconomica.Classif1Column.QualifiedName & " = '01') AND (" &
                DALContab.D_ClassificacaoEconomica.Classif2Column.QualifiedName & " = '02') AND (" &
                DALContab.D_ClassificacaoEconomica.Classif3Column.QualifiedName & " = '04') AND "

            sqlText &=
                "(" & DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = 'A0') AND (" &
                DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = 'A1') AND "

            ' Only the school is a parameter; the year 2019 and the classification codes are fixed
            ' literals in the text.
            sqlText &=
                "(" & DALContab.D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola) AND (" &
                DALContab.D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = 2019) AND (" &
                DALContab.D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & " <> 0) AND "

            sqlText &=
                "(" & DALContab.D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & " = 'P') "

            Dim dt As DataTable = SQL.Q(Contabilidade, sqlText, SQL.Parameter("FKEscola", FKEscola))

            If dt.Rows.Count > 1 Then
                Dim idx As Integer = 0
                For Each pRow As DataRow In dt.Rows
                    ' Skipping index 0 keeps the first row; with three matches, the second and
                    ' third are processed.
                    If idx > 0 Then
                        Dim PK_ClassificacaoEcAnoEc = DataRows.Try(pRow, "PK_ClassificacaoEcAnoEc", 0)
                        Dim sql2 As String = "UPDATE D_ClassificacaoEcAnoEc " &
                                             "SET FK_Classificacao_Economica = -1 * FK_Classificacao_Economica, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " &
                                             "WHERE (PK_ClassificacaoEcAnoEc = @PK)"
                        ' Negating the foreign key, e.g. 345 becoming -345, makes this year row
                        ' stop joining its classification, so later runs of the query above no
                        ' longer find it as a duplicate.
                        SQL.X(Contabilidade, sql2, SQL.Parameter("UtilizadorLog", UtilizadorLog), New SqlParameter() {SQL.Parameter("PK", PK_ClassificacaoEcAnoEc)})

                        ' se a que foi marcada estiver a ser usada então existem valores associados que têm mesmo de ser apagados
                        ' verificar se a classificação está mesmo a ser usada 
                        Dim FK_Classificacao_Economica = DataRows.Try(pRow, "FK_Classificacao_Economica", 0)
                        ' Finds every budget value line that uses this classification in the same
                        ' school's 2019 budgets, across all budgets of that year.
                        sqlText =
                            "SELECT " & DALContab.E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & ", " &
                            DALContab.E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & ", " &
                            DALContab.E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " "
                        sqlText &= ", " & DALContab.E_OrcamentoValores.ValorColumn.QualifiedName & " "
                        sqlText &=
                            "FROM " & DALContab.Tables.E_OrcamentoValores & " INNER JOIN "
                        sqlText &=
                            DALContab.Tables.E_Orcamento & " ON " &
                            DALContab.E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " &
                            DALContab.E_Orcamento.PK_OrcamentoColumn.QualifiedName & " "

                        sqlText &=
                            "WHERE (" & DALContab.E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassif) AND (" &
                            DALContab.E_Orcamento.FK_EscolaColumn.QualifiedName & " = @FKEscola) AND (" &
                            DALContab.E_Orcamento.AnoEconomicoColumn.QualifiedName & " = 2019) "
                        Dim dtValoresUsaClassif As DataTable = SQL.Q(Contabilidade, sqlText, SQL.Parameter("FKClassif", FK_Classificacao_Economica), New SqlParameter() {SQL.Parameter("FKEscola", FKEscola)})
                        ' Each distinct budget is checked separately, so duplicates are counted
                        ' per budget, not across budgets.
                        Dim lstOrcamentos As List(Of Integer) = DataTables.Distinct(dtValoresUsaClassif, "FK_Orcamento").ToList
                        For Each PK_Orcamento As Integer In lstOrcamentos
                            ' apagar pelo menos todas as ocorrencias menos uma
                            Dim aRowsOrc As DataRow() = dtValoresUsaClassif.Select("FK_Orcamento = " & PK_Orcamento & "")
                            ' A budget with a single value line for this classification is left
                            ' alone.
                            If aRowsOrc.Length > 1 Then
                                Dim idxRow As Integer = 0
                                ' Sorting by Valor descending puts the largest value first, so
                                ' that one is kept; values 150, 0, 0 keep 150 and detach both
                                ' zeros, while 150, 20 detach nothing because 20 is not zero.
                                Dim aRowsOrcValor_ByValor_Desc As DataRow() = dtValoresUsaClassif.Select("FK_Orcamento = " & PK_Orcamento & "", "Valor DESC")
                                For Each pRowValor As DataRow In aRowsOrcValor_ByValor_Desc
                                    If idxRow > 0 Then
                                        Dim valor As Decimal = DataRows.Try(Of Decimal)(pRowValor, "Valor", 0D)
                                        ' Only zero-valued extra lines are detached, so nonzero
                                        ' duplicates stay attached and their amounts are not lost.
                                        If valor = 0 Then
                                            Dim PK_OrcamentoValor As Integer = DataRows.Try(pRowValor, "PK_OrcamentoValor", 0)
                                            ' Both keys are negated, so the line drops out of
                                            ' queries by classification and by budget alike.
                                            Dim sqlD As String = "UPDATE E_OrcamentoValores " &
                                            "SET FK_ClassificacaoEconomica = -1 * FK_ClassificacaoEconomica, FK_Orcamento = -1 * FK_Orcamento, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " &
                                            "WHERE (PK_OrcamentoValor = @PKov)"
                                            SQL.X(Contabilidade, sqlD, SQL.Parameter("UtilizadorLog", UtilizadorLog), New SqlParameter() {SQL.Parameter("PKov", PK_OrcamentoValor)})
                                        End If

                                    End If
                                    ' The counter advances for every row, nonzero ones included,
                                    ' so only the top row of the sorted order is exempt.
                                    idxRow += 1
                                Next
                            End If
                        Next

                    End If
                    idx += 1
                Next
            End If

        End Sub

        ''' <summary>
        ''' The flow is an optional reset of the school's year rows, two reads, one pass over the
        ''' active mapper entries that creates or updates rows, and, only after a reset, negating
        ''' the year of rows the pass left untouched. The two reads happen before the loop, so rows
        ''' created inside the loop are not seen by later iterations.
        ''' </summary>
        Public Sub CheckClassifEconomicaEmFalta(ByVal FKEscola As Integer,
                                                ByVal Ano As Integer, ByVal ValidarPeloFicheiro As Boolean,
                                                ByVal UtilizadorLog As String)

            ' The mapper list is taken per year; entries whose _ClassifAtiva is false are skipped
            ' in the loop below.
            Dim lstClassifAtiva As List(Of MapeadorPOC_Oficial.LClassifPOCE) = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)

            Dim sqlText As String
            ' This reset is filtered by year and by FKEscola, so it affects only this school's
            ' rows for Ano. It must run before the select below, so that the EmUso values read
            ' there reflect the reset.
            If ValidarPeloFicheiro Then
                ' coloca todos a EmUso = 0
                sqlText = "UPDATE D_ClassificacaoEcAnoEc " &
                      "SET EmUso = 0, Bloco = '', ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog  " &
                      "WHERE (" & DALContab.D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" &
                      DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " IN (SELECT " &
                      DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " FROM " &
                      DALContab.Tables.D_ClassificacaoEconomica & " WHERE " &
                      DALContab.D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola))"
                ' The "R_" prefix plus at most 47 characters keeps ModifiedBY at 49 characters and
                ' marks rows changed by this reset.
                SQL.X(Contabilidade, sqlText, SQL.Parameter("UtilizadorLog", "R_" & Left(UtilizadorLog, 47)), New SqlParameter() {SQL.Parameter("Ano", Ano), SQL.Parameter("FKEscola", FKEscola)})
            End If


            ' ClassifCompleta joins Classificacao, a space, Alinea and SubAlinea, using '00' for
            ' an empty part; Classificacao '020201', Alinea 'A0' and an empty SubAlinea give
            ' '020201 A000', the form compared with _ClassificacaoAlineaSubAlinea.
            sqlText = "SELECT " &
                   DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ", " &
                   DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & ", " &
                   DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & ", " &
                   DALContab.D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & ", "

            sqlText &=
                DALContab.D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEcColumn.QualifiedName & ", " &
                DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " + ' ' + " &
                "case when (" &
                DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = '') then '00' " &
                "else " & DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " end " &
                "+ case when (" &
                DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = '') then '00' " &
                "else " & DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " end " &
                "AS ClassifCompleta, " &
                DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & ", " &
                DALContab.D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & " "

            sqlText &=
                "FROM " & DALContab.Tables.D_ClassificacaoEconomica & " INNER JOIN "

            sqlText &=
                DALContab.Tables.D_ClassificacaoEcAnoEc & " ON " &
                DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " = " &
                DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " "

            sqlText &=
                "WHERE (" &
                DALContab.D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola) And " &
                "(" &
                DALContab.D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = @Ano) "

            ' A classification can appear here more than once, one row per Bloco it has in this
            ' year.
            Dim dtClassifExistenEmEscolaEAnoActivo As DataTable =
                    SQL.Q(Contabilidade, sqlText, SQL.Parameter("FKEscola", FKEscola), New SqlParameter() {SQL.Parameter("Ano", Ano)})
            'para o caso de não estar em EmUso
            sqlText = "SELECT " &
                   DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " + ' ' + " &
                   "case when (" &
                   DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " = '') then '00' " &
                   "else " & DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & " end " &
                   "+ case when (" &
                   DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " = '') then '00' " &
                   "else " & DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " end " &
                   "AS ClassifCompleta, " &
                   DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "

            sqlText &=
                "FROM " & DALContab.Tables.D_ClassificacaoEconomica & " "

            sqlText &=
                "WHERE (" &
                DALContab.D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola) "

            ' Holds all of the school's classifications whether or not they have a row for this
            ' year, so a missing year row can still be created from its key.
            Dim dtClassifTodasNaEscola As DataTable =
                    SQL.Q(Contabilidade, sqlText, SQL.Parameter("FKEscola", FKEscola))

            For Each pClass As MapeadorPOC_Oficial.LClassifPOCE In lstClassifAtiva

                If Not pClass._ClassifAtiva Then
                    Continue For
                End If
                ' A mapper entry is matched to year rows only by the composed ClassifCompleta
                ' text.
                Dim aRowsC As DataRow() = dtClassifExistenEmEscolaEAnoActivo.Select("ClassifCompleta = '" & pClass._ClassificacaoAlineaSubAlinea & "'")
                If aRowsC Is Nothing OrElse aRowsC.Count = 0 Then
                    ' então não está criada a classificação, só pode estar em EmUso = 0 e Bloco = ''
                    Dim aRowsCTodas As DataRow() = dtClassifTodasNaEscola.Select("ClassifCompleta = '" & pClass._ClassificacaoAlineaSubAlinea & "'")
                    ' A classification the school does not have at all is skipped; nothing is
                    ' created for it.
                    If aRowsCTodas Is Nothing OrElse aRowsCTodas.Count = 0 Then
                        Continue For
                    Else
                        Dim PK_ClassificacaoEconomica = DataRows.Try(aRowsCTodas(0), "PK_ClassificacaoEconomica", 0)
                        ' Year rows are created for the first matching classification, with mapper
                        ' Bloco 'H' stored as 'S/B'.
                        ActualizacoesFuncoes.CriaRegistosBlocosClassificacaoEconomica(Ano, PK_ClassificacaoEconomica, If(pClass._Bloco = "H", "S/B", pClass._Bloco), True, UtilizadorLog)
                    End If

                Else
                    ' Bloco and EmUso are read from the first matching row only.
                    Dim Bloco As String = DataRows.Try(Of String)(aRowsC(0), "Bloco", "")
                    Dim EmUso As Boolean = DataRows.Try(Of Boolean)(aRowsC(0), "EmUso", False)
                    If aRowsC.Count > 1 Then
                        ' se tiver  com mais do que um bloco, e pelo menos um dele com EmUso = 1, então 
                        ' pode-se saltar qualquer bloco para o mesmo ano economico
                        Dim existeEmUso As Boolean = False
                        For Each pRowC As DataRow In aRowsC
                            If DataRows.Try(Of Boolean)(pRowC, "EmUso", False) Then
                                existeEmUso = True
                                Exit For
                            End If
                        Next
                        ' existeEmUso can come from any of the rows, but Bloco is the first row's,
                        ' so the skip needs some row in use and the first row's Bloco equal to the
                        ' mapper's.
                        If existeEmUso AndAlso (Bloco = pClass._Bloco) Then
                            ' então já tem pelo menos um registo especifico EmUso = 1 do mapeador
                            Continue For
                        End If
                    End If
                    ' Single-row case: already in use with the mapper's Bloco means nothing to
                    ' change.
                    If EmUso AndAlso (Bloco = pClass._Bloco) Then
                        ' então já tem registo específico EmUso = 1 do mapeador
                        Continue For
                    End If
                    ' Otherwise the first row is the one switched on. Because mapper 'H' is stored
                    ' as 'S/B', which never equals 'H' in the checks above, such rows reach this
                    ' update on every run.
                    Dim PK_ClassificacaoEcAnoEc As Integer = DataRows.Try(aRowsC(0), "PK_ClassificacaoEcAnoEc", 0)
                    sqlText = "UPDATE D_ClassificacaoEcAnoEc " &
                          "SET EmUso = 1, Bloco = @Bloco, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " &
                          "WHERE (PK_ClassificacaoEcAnoEc = " & PK_ClassificacaoEcAnoEc & ")"
                    ' ModifiedBY is cut to 50 characters here, with no prefix, unlike the reset
                    ' and retire steps.
                    SQL.X(Contabilidade, sqlText, SQL.Parameter("UtilizadorLog", Left(UtilizadorLog, 50)), New SqlParameter() {SQL.Parameter("Bloco", If(pClass._Bloco = "H", "S/B", pClass._Bloco))})

                End If

            Next

            ' Runs only after a reset, so EmUso = 0 with an empty Bloco marks rows the loop did
            ' not claim. A year of 2022 becomes -2022, and the rows are tagged "RA_" in
            ' ModifiedBY.
            If ValidarPeloFicheiro Then
                ' coloca AnoEconomico negativo nos que ficaram com EmUso = 0 e sem bloco, para que não sejam copiados para o ano seguinte
                sqlText = "UPDATE D_ClassificacaoEcAnoEc " &
                      "SET AnoEconomico = -1 * AnoEconomico, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLog " &
                      "WHERE (" & DALContab.D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" &
                      DALContab.D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & " = 0) AND (" &
                      DALContab.D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & " = '') AND (" &
                      DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " IN (SELECT " &
                      DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " FROM " &
                      DALContab.Tables.D_ClassificacaoEconomica & " WHERE " &
                      DALContab.D_ClassificacaoEconomica.FK_EscolaColumn.QualifiedName & " = @FKEscola)) "
                SQL.X(Contabilidade, sqlText, SQL.Parameter("UtilizadorLog", "RA_" & Left(UtilizadorLog, 47)), New SqlParameter() {SQL.Parameter("Ano", Ano), SQL.Parameter("FKEscola", FKEscola)})
            End If


        End Sub

        ''' <summary>
        ''' Maps full rubric texts to shorter labels for years from 2021 on; earlier years get an
        ''' empty dictionary, so callers keep the original text. Dictionary.Add throws on a repeated
        ''' key, so every key must be unique. The last key differs from the other "Secund." entry
        ''' only by its trailing space.
        ''' </summary>
        Public Function GetAbreviaturaReceitaRubOrcamentais(ByVal anoEconomico As Integer) As Dictionary(Of String, String)
            Dim dic As New Dictionary(Of String, String)

            If anoEconomico >= 2021 Then
                dic.Add("Bancos e outras instituições financeiras", "Banc. outr. inst. financ.")
                dic.Add("Financ. Comunitário em Proj. Co-Financiados", "Financ. Comun. Proj. Co-Financ.")
                dic.Add("Multas e penalidades diversas", "Mult. Penal. Div.")
                dic.Add("Outras - Indemnizações", "Outras Indemn.")
                dic.Add("Privadas", "Privadas")
                dic.Add("Rep. não abatidas nos pagamentos - Capital", "Rep. N/ Abatidas - Capital")
                dic.Add("Rep. não abatidas nos pagamentos - Correntes", "Rep. N/ Abatidas - Correntes")
                dic.Add("Saldo - Na posse do serviço - Capital", "Saldo P. Serviço - Capital")
                dic.Add("Saldo - Na posse do serviço - Correntes", "Saldo P. Serviço - Correntes")
                dic.Add("Saldo - Na posse do Tesouro - Capital", "Saldo P/ Tesouro - Capital")
                dic.Add("Saldo - Na posse do Tesouro - Correntes", "Saldo P/ Tesouro - Correntes")
                dic.Add("Serviços - Alimentação e alojamento", "Serv. Alimentação")
                dic.Add("Serviços - Outros", "Serviços - Outros")
                dic.Add("Taxas diversas", "Taxas diversas")
                dic.Add("Transf. Adm. Local - Manuais escolares - 1º Ciclo", "Manuais 1º ciclo")
                dic.Add("Transf. Adm. Local - Manuais escolares - 2º Ciclo", "Manuais 2º ciclo")
                dic.Add("Transf. Adm. Local - Manuais escolares - 3º Ciclo", "Manuais 3º ciclo")
                dic.Add("Transf. Adm. Local - Manuais escolares - Secund.", "Manuais Sec.")
                dic.Add("Transf. correntes - Instituições sem fins lucrativ", "Inst. S/ Fins Lucr.")
                dic.Add("Transferências - Financiamento da UE - Outras", "Financ. UE - Outras")
                dic.Add("Transferências Capital - Adm. Central", "Transf. Capital")
                dic.Add("Transferências correntes - Administração Central", "Transf. Correntes")
                dic.Add("Transferências correntes - Outras", "Transf. Correntes - Outras")
                dic.Add("Venda de bens - Outros", "Venda Bens Outras")
                dic.Add("Venda de mercadorias", "Venda Bens Mercad.")
                dic.Add("Venda produtos agrícolas e pecuários", "Venda Prod. agrí. pecu.")
                dic.Add("Venda produtos alimentares e bebidas", "Venda Prod. alim. bebidas")
                dic.Add("Apostas desportivas a cota - Desporto Escolar - Outros", "Apostas D.E. - Outros")
                dic.Add("Transferências correntes - Outras diversas", "TransF. C. Outros")
                dic.Add("Transf. correntes - Instituições sem fins lucrativos", "Transf. Inst. S/ Fins Lucr.")
                dic.Add("Transf. Adm. Local - Manuais escolares - Secund. ", "Manuais Sec.")
            End If
            Return dic
        End Function
        ''' <summary>
        ''' Creates, for the given year and funding source number, each official rubric with that
        ''' _FF that has no D_ReceitasEstado row yet; existing rubrics are not changed.
        ''' </summary>
        Public Sub AssociaReceitaRubricaFonteFinanciamento(ByVal anoEconomico As Integer, ff As String, ByVal utilizadorLOG As String)

            Dim sqlText = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = @anoEconomico) AND (NumFonteFinanciamento = @ff) GROUP BY PK_FonteFinanciamento"
            Dim dtLocal As DataTable = SQL.Q(Contabilidade, sqlText, SQL.Parameter("anoEconomico", anoEconomico), New SqlParameter() {SQL.Parameter("ff", ff)})
            ' A funding source number not defined for the year ends the method with no changes.
            If dtLocal.Rows.Count = 0 Then
                Return
            End If
            ' The user name is cut to 50 characters once and then passed on to every rubric
            ' created.
            utilizadorLOG = Left(utilizadorLOG, 50)

            ' os nomes das descrições das rubricas, no ano economico 2019, neste momento 06-02-2020
            ' estão diferentes dos mapas e do ficheiro do estado confirmação do sagi
            ' se já estiverem corrigidas para o ano economico 2019 ver como fazer depois

            Dim listaRubricasOficiais As List(Of DTORubricasReceita2019) = GetListaRubricasReceita2019(2022)

            ' This dictionary is looked up with the official _Abreviatura as key, so only
            ' abbreviations that exactly equal a key are replaced.
            Dim dicAbrev As Dictionary(Of String, String) = GetAbreviaturaReceitaRubOrcamentais(anoEconomico)

            ' Reads the rubrics already present for this year and funding source, to test each
            ' official rubric against them.
            sqlText =
                "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_ReceitasEstado.Rubrica, D_FonteFinanciamento.NumFonteFinanciamento " &
                "FROM D_ReceitasEstado INNER JOIN D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento " &
                "WHERE (D_ReceitasEstado.AnoEconomico = @anoEconomico) AND (D_FonteFinanciamento.NumFonteFinanciamento = @ff) "
            Dim dtRubRec As DataTable = SQL.Q(Contabilidade, sqlText, SQL.Parameter("anoEconomico", anoEconomico), New SqlParameter() {SQL.Parameter("ff", ff)})


            For Each pRubOfic As DTORubricasReceita2019 In listaRubricasOficiais.Where(Function(x) x._FF = ff)
                ' Existence is decided by the Rubrica text equalling _RubricaParaMenus for this
                ' funding source.
                Dim pCount = dtRubRec.Select("NumFonteFinanciamento = " & ff & " AND Rubrica = '" & pRubOfic._RubricaParaMenus & "'")
                If pCount Is Nothing OrElse pCount.Count = 0 Then
                    Dim abrev As String = pRubOfic._Abreviatura
                    ' "Venda de mercadorias" becomes "Venda Bens Mercad.", while an abbreviation
                    ' with no entry keeps its own text.
                    If dicAbrev.ContainsKey(abrev) Then
                        abrev = dicAbrev(pRubOfic._Abreviatura)
                    End If
                    ' The abbreviation is cut to 50 characters whether or not it came from the
                    ' dictionary.
                    ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(ff, 5, pRubOfic._RubricaParaMenus, pRubOfic._Descricao, Left(abrev, 50),
                                                                      anoEconomico, utilizadorLOG)
                End If
            Next
        End Sub
    End Class
End Namespace
