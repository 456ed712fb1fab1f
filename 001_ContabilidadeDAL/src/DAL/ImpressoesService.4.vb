' Builds the DataTables behind two printed treasury maps for one school and fiscal year.
' ImprimirMapaC008 covers a single month: an opening-balance row, then one row for each
' M_FolhaCofre record, with amounts summed by document number. ImprimirMapaC010 covers the whole
' year: an opening row, one row for each month, and a closing balance row. Both methods get their
' opening balances from AnoEconomicoConfService or FolhaCofreService. Both then run a
' parameterised query through SQL.Q and sort amounts into buckets by the ColunaCaixa code: C3–C8
' are credits and D3–D8 are debits. Each method creates its own service instances, so they share
' no state.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DAL.UtilService
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Namespace DAL
    Partial Public Class ImpressoesService

#Region "Mapas Geral"

        ''' <summary>
        ''' Preenche DataTable com valores para impressão do mapa C.008 - Mapa de Tesouraria - Fundos Autónomos
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="Mes"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ImprimirMapaC008(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer) As DataTable

            ' The service instances are local to this call; folhaCofreManager is used only for
            ' months after January.
            Dim folhaCofreManager As New DAL.FolhaCofreService
            Dim anoEconomicoManager As New DAL.AnoEconomicoConfService
            Dim utilManager As New DAL.UtilService
            Dim dataStr As String = ""

            ' The column order matters: every dt.Rows.Add call below passes its values by position
            ' and must match these 18 columns exactly.
            Dim dt As New DataTable

            dt.Columns.Add("Data", GetType(String))
            dt.Columns.Add("Ordem", GetType(Integer))
            dt.Columns.Add("Descricao", GetType(String))
            dt.Columns.Add("NumeroDocumento", GetType(Integer))

            ' The unsuffixed columns C3..CGD and Total take the debit buckets D3..D8 for movement
            ' rows, even though they are named C.
            dt.Columns.Add("C3", GetType(Double))
            dt.Columns.Add("C4", GetType(Double))
            dt.Columns.Add("C5", GetType(Double))
            dt.Columns.Add("C6", GetType(Double))
            dt.Columns.Add("C7", GetType(Double))
            dt.Columns.Add("CGD", GetType(Double))
            dt.Columns.Add("Total", GetType(Double))

            ' The S-suffixed columns take the credit buckets C3..C8 for movement rows.
            dt.Columns.Add("C3S", GetType(Double))
            dt.Columns.Add("C4S", GetType(Double))
            dt.Columns.Add("C5S", GetType(Double))
            dt.Columns.Add("C6S", GetType(Double))
            dt.Columns.Add("C7S", GetType(Double))
            dt.Columns.Add("CGDS", GetType(Double))
            dt.Columns.Add("TotalS", GetType(Double))

            ' AcceptChanges is called after each stage of building, so rows and columns are
            ' committed as they are added and nothing is left pending when the table is returned.
            dt.AcceptChanges()

            ' The fiscal-year configuration balances are loaded for every month, but they are used
            ' only when Mes is 1.
            Dim DTO As DTOSaldosAnoEconomico = anoEconomicoManager.PreencheDTOSaldos(AnoEconomico, IDEscola)

            ' In January the opening row comes straight from the year's configured balances. Here
            ' CGDS and TotalS both carry SaldoInicial, as does Total.
            If Mes = 1 Then

                dt.Rows.Add(
                        "01-01-" & AnoEconomico,
                        1,
                        "Saldo do Mês Anterior",
                        0,
                        DTO.SaldoColuna3,
                        DTO.SaldoColuna4,
                        DTO.SaldoColuna5,
                        DTO.SaldoColuna6,
                        DTO.SaldoColuna7,
                        0,
                        DTO.SaldoInicial,
                        0,
                        0,
                        0,
                        0,
                        0,
                        DTO.SaldoInicial,
                        DTO.SaldoInicial
                )
            Else
                ' The month is padded to two digits. For example, Mes 3 gives "01-03-" followed by
                ' the year, and Mes 11 gives "01-11-". This string is both the opening row's Data
                ' and the cutoff passed to the balance lookups.
                dataStr = "01-" & If(Mes < 10, "0", "") & Mes & "-" & AnoEconomico
                ' Returns the per-column balances carried into this month, keyed by the
                ' first-of-month string built above.
                Dim DTOcolunas As DTOSaldosAnoEconomico = folhaCofreManager.GetSaldoAnteriorFolhaCofreColunas(IDEscola, AnoEconomico, dataStr)
                ' This separate lookup supplies Caixa_Credito, which fills CGDS and TotalS in the
                ' opening row. The False flag is passed as it stands.
                Dim DTOFolha As DTOFolhaCofre = folhaCofreManager.GetSaldoAnteriorFolhaCofre(IDEscola, AnoEconomico, dataStr, False)

                ' Total is derived from the column balances 3 to 7 only. For example, 10.005 + 20
                ' + 0 + 0 + 5 is summed and then passed through Arredonda with 2.
                Dim Entradas As Double = Arredonda(DTOcolunas.SaldoColuna3 + DTOcolunas.SaldoColuna4 + DTOcolunas.SaldoColuna5 + DTOcolunas.SaldoColuna6 + DTOcolunas.SaldoColuna7, 2)

                dt.Rows.Add(
                        dataStr,
                        1,
                        "Saldo do Mês Anterior",
                        0,
                        DTOcolunas.SaldoColuna3,
                        DTOcolunas.SaldoColuna4,
                        DTOcolunas.SaldoColuna5,
                        DTOcolunas.SaldoColuna6,
                        DTOcolunas.SaldoColuna7,
                        0,
                        Entradas,
                        0,
                        0,
                        0,
                        0,
                        0,
                        DTOFolha.Caixa_Credito,
                        DTOFolha.Caixa_Credito
                )

            End If

            ' The opening row is committed before any movement rows are appended, so it stays
            ' first with Ordem 1.
            dt.AcceptChanges()


            Dim query As String = ""
            ' The selected aliases (Data, Descricao, NumeroDocumento, the four amounts,
            ' ColunaCaixa, Rubrica, DescricaoRubrica, NumMovimento) are the names read from each
            ' DataRow below. Renaming any of them breaks the loop.
            query &= "SELECT " & M_FolhaCofre.DataColumn.QualifiedName & ", " & M_FolhaCofre.DescricaoColumn.QualifiedName & ", " & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.EscolaDebito & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " & M_FolhaCofre.Columns.CaixaDebito & ", " & M_FolhaCofre.Columns.CaixaCredito & ", " & M_FolhaCofre.Columns.ColunaCaixa & ", " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " & D_RubricasOrcamentais.DescricaoColumn.QualifiedName & " AS DescricaoRubrica, " & M_FolhaCofre.NumMovimentoColumn.QualifiedName & " AS NumMovimento "
            ' The RIGHT OUTER JOIN chain ends on M_FolhaCofre, so every matching cash-sheet row is
            ' returned. The revenue and rubric columns come back as DBNull when a row has no entry
            ' link.
            query &= "FROM " & Tables.D_ReceitasEstado & " RIGHT OUTER JOIN "
            query &= Tables.D_RubricasOrcamentais & " ON " & Tables.D_ReceitasEstado & "." & D_ReceitasEstado.Columns.PK_ReceitaEstado & " = " & Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.FK_ReceitaEstado & " RIGHT OUTER JOIN "
            query &= Tables.M_FolhaCofreEntrada & " ON " & Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " RIGHT OUTER JOIN "
            query &= Tables.M_FolhaCofre & " ON " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.PK_FolhaCofre & " "
            ' The filter is by school, fiscal year and the calendar month of Data. All three
            ' values are bound as parameters rather than concatenated into the SQL.
            query &= "WHERE (" & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (MONTH(" & M_FolhaCofre.Columns.Data & ") =@Mes) "
            ' Sorting by NumeroDocumento fixes the order of the output rows and therefore the
            ' Ordem numbering.
            query &= "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento & " "

            ' The result holds one row for each cash-sheet record, with one ColunaCaixa code and
            ' its amounts; the loop below regroups these rows by document.
            Dim Tabela As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query,
                                            SQL.Parameter("IDEscola", IDEscola),
                                            SQL.Parameter("AnoEconomico", AnoEconomico),
                                            SQL.Parameter("Mes", Mes))

            'Ordem
            Dim Ordem As Integer = 1
            ' Every row of Tabela adds one output row. The bucket amounts for that row, however,
            ' are summed across all rows that share its NumeroDocumento, not taken from the
            ' current row alone.
            For Each dr As DataRow In Tabela.Rows

                Dim C3 As Double = 0.0
                Dim C4 As Double = 0.0
                Dim C5 As Double = 0.0
                Dim C6 As Double = 0.0
                Dim C7 As Double = 0.0
                Dim C8 As Double = 0.0
                Dim D3 As Double = 0.0
                Dim D4 As Double = 0.0
                Dim D5 As Double = 0.0
                Dim D6 As Double = 0.0
                Dim D7 As Double = 0.0
                Dim D8 As Double = 0.0

                ' Ordem is incremented before use, so the first movement row gets 2, following the
                ' opening row's 1.
                Ordem += 1

                ' The document number is concatenated into a DataTable.Select expression, with 0
                ' passed as the fallback to Data.DataRows.Try. Credit codes C3–C7 sum
                ' EscolaCredito, and rows with DBNull amounts are skipped.
                For Each drC3 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C3'")
                    If Not drC3("EscolaCredito") Is DBNull.Value Then
                        C3 += CDbl(drC3("EscolaCredito"))
                    End If
                Next

                For Each drC4 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C4'")
                    If Not drC4("EscolaCredito") Is DBNull.Value Then
                        C4 += CDbl(drC4("EscolaCredito"))
                    End If
                Next

                For Each drC5 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C5'")
                    If Not drC5("EscolaCredito") Is DBNull.Value Then
                        C5 += CDbl(drC5("EscolaCredito"))
                    End If
                Next

                For Each drC6 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C6'")
                    If Not drC6("EscolaCredito") Is DBNull.Value Then
                        C6 += CDbl(drC6("EscolaCredito"))
                    End If
                Next

                For Each drC7 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C7'")
                    If Not drC7("EscolaCredito") Is DBNull.Value Then
                        C7 += CDbl(drC7("EscolaCredito"))
                    End If
                Next

                ' C8 is the one credit bucket that reads CaixaCredito instead of EscolaCredito.
                For Each drC8 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'C8'")
                    If Not drC8("CaixaCredito") Is DBNull.Value Then
                        C8 += CDbl(drC8("CaixaCredito"))
                    End If
                Next

                ' Debit codes D3–D7 sum EscolaDebito under the same document filter. D8 below
                ' reads CaixaDebito instead.
                For Each drD3 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D3'")
                    If Not drD3("EscolaDebito") Is DBNull.Value Then
                        D3 += CDbl(drD3("EscolaDebito"))
                    End If
                Next

                For Each drD4 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D4'")
                    If Not drD4("EscolaDebito") Is DBNull.Value Then
                        D4 += CDbl(drD4("EscolaDebito"))
                    End If
                Next

                For Each drD5 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D5'")
                    If Not drD5("EscolaDebito") Is DBNull.Value Then
                        D5 += CDbl(drD5("EscolaDebito"))
                    End If
                Next

                For Each drD6 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D6'")
                    If Not drD6("EscolaDebito") Is DBNull.Value Then
                        D6 += CDbl(drD6("EscolaDebito"))
                    End If
                Next

                For Each drD7 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D7'")
                    If Not drD7("EscolaDebito") Is DBNull.Value Then
                        D7 += CDbl(drD7("EscolaDebito"))
                    End If
                Next

                For Each drD8 As DataRow In Tabela.Select("NumeroDocumento = " & Data.DataRows.Try(dr, "NumeroDocumento", 0) & " AND ColunaCaixa = 'D8'")
                    If Not drD8("CaixaDebito") Is DBNull.Value Then
                        D8 += CDbl(drD8("CaixaDebito"))
                    End If
                Next

                ' The description is built up in stages. For example, "Pagamento" with
                ' NumMovimento "15", Rubrica "R1" and DescricaoRubrica "X" ends as "Pagamento (Nº
                ' 15) (R1 - X)".
                Dim Descricao As String = utilManager.TryGetValue(Of String)(dr("Descricao"), "")
                Dim NumMovimento As String = Data.DataRows.Try(Of String)(dr, "NumMovimento", "")
                ' The movement number is appended only when it is not blank after trimming.
                If Trim(NumMovimento) <> "" Then Descricao &= " (Nº " & NumMovimento & ")"
                Dim ReceitaEstado As String = utilManager.TryGetValue(Of String)(dr("Rubrica"), "")
                Dim DescricaoRubrica As String = utilManager.TryGetValue(Of String)(dr("DescricaoRubrica"), "")
                ' The rubric suffix depends only on Rubrica being non-blank. If DescricaoRubrica
                ' is empty, the text ends in " - )".
                If Trim(ReceitaEstado) <> "" Then Descricao &= " (" & ReceitaEstado & " - " & DescricaoRubrica & ")"

                ' CStr and CInt convert Data and NumeroDocumento directly, so a DBNull in either
                ' column raises an InvalidCastException. Each Total is the rounded sum of all six
                ' buckets, including CGD, and each value is passed through Arredonda with 2.
                dt.Rows.Add(
                    CStr(dr("Data")),
                    Ordem,
                    Descricao,
                    CInt(dr("NumeroDocumento")),
                    Arredonda(D3, 2),
                    Arredonda(D4, 2),
                    Arredonda(D5, 2),
                    Arredonda(D6, 2),
                    Arredonda(D7, 2),
                    Arredonda(D8, 2),
                    Arredonda(D3 + D4 + D5 + D6 + D7 + D8, 2),
                    Arredonda(C3, 2),
                    Arredonda(C4, 2),
                    Arredonda(C5, 2),
                    Arredonda(C6, 2),
                    Arredonda(C7, 2),
                    Arredonda(C8, 2),
                    Arredonda(C3 + C4 + C5 + C6 + C7 + C8, 2)
                )

            Next
            ' Commits the movement rows before the table is returned.
            dt.AcceptChanges()


            ' The caller receives the opening row followed by the movement rows, in
            ' NumeroDocumento order.
            Return dt
        End Function

        ''' <summary>
        ''' Preenche DataTable com valores para impressão do mapa C.010 - FOLHA DE CÁLCULO DO TESOURO
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ImprimirMapaC010(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As DataTable

            ' dataStr and folhaCofreManager are declared but never read below; the yearly map
            ' takes all its balances from anoEconomicoManager.
            Dim folhaCofreManager As New DAL.FolhaCofreService
            Dim anoEconomicoManager As New DAL.AnoEconomicoConfService
            Dim dataStr As String = ""

            ' The 16 columns are filled by position in three kinds of row, which TipoRegisto
            ' marks.
            Dim dt As New DataTable

            dt.Columns.Add("Descricao", GetType(String))

            dt.Columns.Add("DebitoCol3", GetType(Double))
            dt.Columns.Add("DebitoCol4", GetType(Double))
            dt.Columns.Add("DebitoCol5", GetType(Double))
            dt.Columns.Add("DebitoCol6", GetType(Double))
            dt.Columns.Add("DebitoCol7", GetType(Double))
            dt.Columns.Add("DebitoCol8", GetType(Double))
            dt.Columns.Add("DebitoTotal", GetType(Double))

            dt.Columns.Add("CreditoCol3", GetType(Double))
            dt.Columns.Add("CreditoCol4", GetType(Double))
            dt.Columns.Add("CreditoCol5", GetType(Double))
            dt.Columns.Add("CreditoCol6", GetType(Double))
            dt.Columns.Add("CreditoCol7", GetType(Double))
            dt.Columns.Add("CreditoCol8", GetType(Double))
            dt.Columns.Add("CreditoTotal", GetType(Double))

            ' TipoRegisto is "1" for the opening row, "2" for each month and "3" for the closing
            ' row.
            dt.Columns.Add("TipoRegisto", GetType(String))

            dt.AcceptChanges()

            ' The configured balances seed both the opening row and the running SUB_ sums below.
            Dim DTO As DTOSaldosAnoEconomico = anoEconomicoManager.PreencheDTOSaldos(AnoEconomico, IDEscola)

            ' The opening row puts SaldoColuna3..7 in the debit columns, with DebitoCol8 set to 0.
            ' SaldoInicial appears as DebitoTotal, CreditoCol8 and CreditoTotal.
            dt.Rows.Add(
                        "Saldo Ano Anterior",
                        DTO.SaldoColuna3,
                        DTO.SaldoColuna4,
                        DTO.SaldoColuna5,
                        DTO.SaldoColuna6,
                        DTO.SaldoColuna7,
                        0,
                        DTO.SaldoInicial,
                        0,
                        0,
                        0,
                        0,
                        0,
                        DTO.SaldoInicial,
                        DTO.SaldoInicial,
                        "1"
                )
            dt.AcceptChanges()

            Dim query As String = ""
            ' Amounts are summed in SQL and grouped by calendar month and ColunaCaixa. As a
            ' result, each month/code pair has at most one row, and each Select in the loop
            ' matches zero or one row.
            query &= "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS EscolaDebito, SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") AS EscolaCredito, SUM(" & M_FolhaCofre.Columns.CaixaDebito & ") AS CaixaDebito, SUM(" & M_FolhaCofre.Columns.CaixaCredito & ") AS CaixaCredito, MONTH(" & M_FolhaCofre.Columns.Data & ") AS Mes, " & M_FolhaCofre.Columns.ColunaCaixa & " "
            query &= "FROM " & Tables.M_FolhaCofre & " "
            ' There is no month filter here, so the whole fiscal year for the school is returned
            ' in a single round trip.
            query &= "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) "
            query &= "GROUP BY MONTH(" & M_FolhaCofre.Columns.Data & "), " & M_FolhaCofre.Columns.ColunaCaixa & " "

            ' Tabela is read twelve times below, once per month, instead of the database being
            ' queried per month.
            Dim Tabela As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query,
                                            SQL.Parameter("IDEscola", IDEscola),
                                            SQL.Parameter("AnoEconomico", AnoEconomico))

            ' These are the year-long credit totals for each bucket. They are subtracted in the
            ' closing row.
            Dim TOTAL_CREDITO_C3 As Double = 0.0
            Dim TOTAL_CREDITO_C4 As Double = 0.0
            Dim TOTAL_CREDITO_C5 As Double = 0.0
            Dim TOTAL_CREDITO_C6 As Double = 0.0
            Dim TOTAL_CREDITO_C7 As Double = 0.0
            Dim TOTAL_CREDITO_C8 As Double = 0.0
            Dim TOTAL_CREDITO_TOT As Double = 0.0

            ' These are the year-long debit totals. Only TOTAL_DEBITO_D8 is used in the closing
            ' row.
            Dim TOTAL_DEBITO_D3 As Double = 0.0
            Dim TOTAL_DEBITO_D4 As Double = 0.0
            Dim TOTAL_DEBITO_D5 As Double = 0.0
            Dim TOTAL_DEBITO_D6 As Double = 0.0
            Dim TOTAL_DEBITO_D7 As Double = 0.0
            Dim TOTAL_DEBITO_D8 As Double = 0.0
            Dim TOTAL_DEBITO_TOT As Double = 0.0

            ' SUB_C3..SUB_C7 start at the configured column balances and then accumulate each
            ' month's debits.
            Dim SUB_C3 As Double = DTO.SaldoColuna3
            Dim SUB_C4 As Double = DTO.SaldoColuna4
            Dim SUB_C5 As Double = DTO.SaldoColuna5
            Dim SUB_C6 As Double = DTO.SaldoColuna6
            Dim SUB_C7 As Double = DTO.SaldoColuna7
            ' SUB_C8 starts from SaldoDeposito, not from a column balance, and accumulates each
            ' month's C8 credits.
            Dim SUB_C8 As Double = DTO.SaldoDeposito
            Dim SUB_TOT As Double

            ' The loop always produces twelve month rows. A month with no records gets a row of
            ' zeros.
            For Mes As Integer = 1 To 12

                Dim CREDITO_C3 As Double = 0.0
                Dim CREDITO_C4 As Double = 0.0
                Dim CREDITO_C5 As Double = 0.0
                Dim CREDITO_C6 As Double = 0.0
                Dim CREDITO_C7 As Double = 0.0
                Dim CREDITO_C8 As Double = 0.0

                Dim DEBITO_D3 As Double = 0.0
                Dim DEBITO_D4 As Double = 0.0
                Dim DEBITO_D5 As Double = 0.0
                Dim DEBITO_D6 As Double = 0.0
                Dim DEBITO_D7 As Double = 0.0
                Dim DEBITO_D8 As Double = 0.0

                ' The filter matches the Mes alias from the grouped query. For the C3–C7 credit
                ' buckets, a null SUM arrives as DBNull and is skipped.
                For Each drC3 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C3'")
                    If Not drC3("EscolaCredito") Is DBNull.Value Then
                        CREDITO_C3 += CDbl(drC3("EscolaCredito"))
                    End If
                Next

                For Each drC4 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C4'")
                    If Not drC4("EscolaCredito") Is DBNull.Value Then
                        CREDITO_C4 += CDbl(drC4("EscolaCredito"))
                    End If
                Next

                For Each drC5 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C5'")
                    If Not drC5("EscolaCredito") Is DBNull.Value Then
                        CREDITO_C5 += CDbl(drC5("EscolaCredito"))
                    End If
                Next

                For Each drC6 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C6'")
                    If Not drC6("EscolaCredito") Is DBNull.Value Then
                        CREDITO_C6 += CDbl(drC6("EscolaCredito"))
                    End If
                Next

                For Each drC7 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C7'")
                    If Not drC7("EscolaCredito") Is DBNull.Value Then
                        CREDITO_C7 += CDbl(drC7("EscolaCredito"))
                    End If
                Next

                ' As in ImprimirMapaC008, C8 reads the CaixaCredito sum and D8 reads the
                ' CaixaDebito sum.
                For Each drC8 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'C8'")
                    If Not drC8("CaixaCredito") Is DBNull.Value Then
                        CREDITO_C8 += CDbl(drC8("CaixaCredito"))
                    End If
                Next

                ' The D3–D7 debit buckets read the grouped EscolaDebito sum for the month.
                For Each drD3 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D3'")
                    If Not drD3("EscolaDebito") Is DBNull.Value Then
                        DEBITO_D3 += CDbl(drD3("EscolaDebito"))
                    End If
                Next

                For Each drD4 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D4'")
                    If Not drD4("EscolaDebito") Is DBNull.Value Then
                        DEBITO_D4 += CDbl(drD4("EscolaDebito"))
                    End If
                Next

                For Each drD5 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D5'")
                    If Not drD5("EscolaDebito") Is DBNull.Value Then
                        DEBITO_D5 += CDbl(drD5("EscolaDebito"))
                    End If
                Next

                For Each drD6 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D6'")
                    If Not drD6("EscolaDebito") Is DBNull.Value Then
                        DEBITO_D6 += CDbl(drD6("EscolaDebito"))
                    End If
                Next

                For Each drD7 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D7'")
                    If Not drD7("EscolaDebito") Is DBNull.Value Then
                        DEBITO_D7 += CDbl(drD7("EscolaDebito"))
                    End If
                Next

                For Each drD8 As DataRow In Tabela.Select("Mes = " & Mes & " AND ColunaCaixa = 'D8'")
                    If Not drD8("CaixaDebito") Is DBNull.Value Then
                        DEBITO_D8 += CDbl(drD8("CaixaDebito"))
                    End If
                Next

                ' The monthly credits are added to the year totals before the month row is
                ' written, so the closing row reflects all twelve months.
                TOTAL_CREDITO_C3 += CREDITO_C3
                TOTAL_CREDITO_C4 += CREDITO_C4
                TOTAL_CREDITO_C5 += CREDITO_C5
                TOTAL_CREDITO_C6 += CREDITO_C6
                TOTAL_CREDITO_C7 += CREDITO_C7
                TOTAL_CREDITO_C8 += CREDITO_C8

                ' Debits raise the running balances for columns 3 to 7.
                SUB_C3 += DEBITO_D3
                SUB_C4 += DEBITO_D4
                SUB_C5 += DEBITO_D5
                SUB_C6 += DEBITO_D6
                SUB_C7 += DEBITO_D7
                ' Column 8's running balance grows by the month's C8 credit, while the year's D8
                ' debits are subtracted at the end.
                SUB_C8 += CREDITO_C8

                TOTAL_DEBITO_D3 += DEBITO_D3
                TOTAL_DEBITO_D4 += DEBITO_D4
                TOTAL_DEBITO_D5 += DEBITO_D5
                TOTAL_DEBITO_D6 += DEBITO_D6
                TOTAL_DEBITO_D7 += DEBITO_D7
                TOTAL_DEBITO_D8 += DEBITO_D8

                ' The month label comes from NomeDoMes. DebitoTotal and CreditoTotal sum only
                ' columns 3 to 7; column 8 is shown on its own.
                dt.Rows.Add(
                            NomeDoMes(Mes),
                            Arredonda(DEBITO_D3, 2),
                            Arredonda(DEBITO_D4, 2),
                            Arredonda(DEBITO_D5, 2),
                            Arredonda(DEBITO_D6, 2),
                            Arredonda(DEBITO_D7, 2),
                            Arredonda(DEBITO_D8, 2),
                            Arredonda(DEBITO_D3 + DEBITO_D4 + DEBITO_D5 + DEBITO_D6 + DEBITO_D7, 2),
                            Arredonda(CREDITO_C3, 2),
                            Arredonda(CREDITO_C4, 2),
                            Arredonda(CREDITO_C5, 2),
                            Arredonda(CREDITO_C6, 2),
                            Arredonda(CREDITO_C7, 2),
                            Arredonda(CREDITO_C8, 2),
                            Arredonda(CREDITO_C3 + CREDITO_C4 + CREDITO_C5 + CREDITO_C6 + CREDITO_C7, 2),
                            "2"
                    )

            Next
            ' Commits the twelve month rows before the closing row is added.
            dt.AcceptChanges()

            ' The closing balances combine the running sums with the year totals. For example,
            ' SaldoColuna3 100, yearly D3 debits 50 and C3 credits 30 give CreditoCol3 = 100 + 50
            ' - 30 = 120. Column 8 appears on the debit side as SUB_C8 minus the year's D8 debits,
            ' and it is also used as DebitoTotal.
            dt.Rows.Add(
                        "Saldo Ano Seguinte",
                        0,
                        0,
                        0,
                        0,
                        0,
                        Arredonda(SUB_C8 - TOTAL_DEBITO_D8, 2),
                        Arredonda(SUB_C8 - TOTAL_DEBITO_D8, 2),
                        Arredonda(SUB_C3 - TOTAL_CREDITO_C3, 2),
                        Arredonda(SUB_C4 - TOTAL_CREDITO_C4, 2),
                        Arredonda(SUB_C5 - TOTAL_CREDITO_C5, 2),
                        Arredonda(SUB_C6 - TOTAL_CREDITO_C6, 2),
                        Arredonda(SUB_C7 - TOTAL_CREDITO_C7, 2),
                        0,
                        Arredonda(SUB_C3 + SUB_C4 + SUB_C5 + SUB_C6 + SUB_C7 - TOTAL_CREDITO_C3 - TOTAL_CREDITO_C4 - TOTAL_CREDITO_C5 - TOTAL_CREDITO_C6 - TOTAL_CREDITO_C7, 2),
                        "3"
                )

            ' Commits the closing row so the returned table has 14 committed rows: an opening row,
            ' twelve month rows and a closing row.
            dt.AcceptChanges()

            Return dt
        End Function

#End Region

    End Class
End Namespace
