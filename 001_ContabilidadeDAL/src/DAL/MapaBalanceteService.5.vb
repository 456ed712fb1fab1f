' Builds raw SQL against the entries table that UtilsSNCService.GetTableNameLancamentosPOC picks
' for a year, to read per-account debit/credit totals for the trial balance (balancete). It also
' patches an in-memory balancete to match a date range, lists a month's entries for debugging,
' saves the balancete header and lines, and reports when the lines were created and last changed.
' The queries share one Tab object, which supplies the table name and the column prefix, and one
' Conta CASE expression that normalizes the account code. Every query runs through
' MilaLia.Core.SQL.Q on the Contabilidade connection and returns a DataTable.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
    Partial Public Class MapaBalanceteService
        ''' <summary>
        ''' Returns one row per normalized account with summed debit and credit for a single month.
        ''' Years from 2018 are handed to the later variant, years before 2017 use an
        ''' annulment-aware query, and 2017 falls to the else branch.
        ''' </summary>
        Private Function GetMovimentosMesParaBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, DataInicio As Date?, DataFim As Date?) As DataTable
            ' From this point on, AnoEconomico is below 2018.
            If AnoEconomico >= 2018 Then
                Return GetMovimentosMesParaBalanceteApartir2018(IDEscola, AnoEconomico, Mes, DataInicio, DataFim)
            End If
            ' Origins of month-13 closing entries (results statement and balance sheet), excluded
            ' from both branches below.
            Dim L As New List(Of String)(New String() {OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido,
                                                       OrigemLancamento.BALANCOPOCMES13.NomeReduzido})

            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim DT As New DataTable
            ' Cuts ContaPOC at the first '#' and removes dots; Charindex returns 0 when there is
            ' no '#', so the whole code is used. For example, '62.1.1#5' gives '6211' and '62.1'
            ' gives '621'.
            Dim Conta As String = "CASE WHEN Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)<=0 THEN REPLACE(" & Tab._NomeTabelaPCampos & "ContaPOC,'.','') ELSE REPLACE(SUBSTRING(" & Tab._NomeTabelaPCampos & "ContaPOC, 1,Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)-1),'.','') END "

            Dim SQL As String = ""
            ' Years before 2017 drop annulled entries, closing/opening entries, initial-balance
            ' rows and the SALDOSINICIASV2 origin.
            If (AnoEconomico < 2017) Then

                SQL = "SELECT " & Conta & " As Conta, SUM(" & Tab._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, SUM(" & Tab._NomeTabelaPCampos & "ValorCredito) AS ValorCredito,MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) AS Mes "
                SQL &= "FROM " & Tab._NomeTabela & " "
                ' The self-join finds any entry whose AnulacaoDePK_LancamentoPOC points at this
                ' row. Together with the two IS NULL tests at 35, both the annulling entry and the
                ' entry it annuls are left out of the sums.
                SQL &= "LEFT OUTER JOIN " & Tab._NomeTabela & " LA "
                SQL &= "ON LA.AnulacaoDePK_LancamentoPOC = " & Tab._NomeTabelaPCampos & "PK_LancamentoPOC "
                SQL &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & Tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
                SQL &= "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento NOT IN " & UtilService.BuildIN(L) & " ) "
                ' ISNULL maps a null TipoEncerrAbertura to '', so null and empty both count as an
                ' ordinary entry.
                SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "
                SQL &= "AND (MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) = @Mes) "
                SQL &= "AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (LA.AnulacaoDePK_LancamentoPOC IS NULL) "
                SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "Fk_SaldosIniciais,0) =0) "
                SQL &= "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento <> '" & OrigemLancamento.SALDOSINICIASV2.NomeReduzido & "') "
                ' Grouping by the same normalized expression merges codes that differ only by dots
                ' or a '#' suffix. Because @Mes fixes the month, this yields one row per account,
                ' and the Mes column is returned as well.
                SQL &= "GROUP BY " & Conta & ", MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) "

                DT = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                           MilaLia.Core.SQL.Parameter("IDEscola", IDEscola),
                           MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico),
                           MilaLia.Core.SQL.Parameter("Mes", Mes))
                Return DT
            Else
                ' Year 2017: no annulment join and no TipoEncerrAbertura filter here, so annulled
                ' entries and their annulments are both summed.
                SQL = "SELECT " & Conta & " As Conta, SUM(" & Tab._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, SUM(" & Tab._NomeTabelaPCampos & "ValorCredito) AS ValorCredito,MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) AS Mes "
                SQL &= "FROM " & Tab._NomeTabela & " "
                SQL &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & Tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
                SQL &= "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento NOT IN " & UtilService.BuildIN(L) & " ) "
                SQL &= "AND (MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) = @Mes) "
                SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "Fk_SaldosIniciais,0) =0) "

                ' Only the January query excludes the two opening-balance origins, bound as
                ' parameters rather than concatenated.
                If Mes = 1 Then
                    ' so na POC para SALDOSINICIASV2/2009 estava em janeiro -> temos de retirar
                    SQL = SQL & "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento NOT IN (@SALDOSINICIASV2,@SALDOSINICIASV2ANALITICA) ) "
                End If

                ' TEM DE EXCLUIR AS LINHAS QUE SÃO CLASSE 1 CLASSE 2 CLASSE 9
                '  como? tem de ser, toda a conta --> se EncerramentoOrcamental --> não entra
                Dim Todos As New List(Of String)
                If AnoEconomico >= 2018 Then
                    Todos.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13)
                    Todos.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14)

                    If Todos.Count > 0 Then
                        SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "TipoEncerrAbertura,'') NOT IN " & UtilService.BuildIN(Todos) & " ) "
                    End If

                    ' a menos que seja do encerramento de Dezembro
                    If Mes = 12 Then
                        Dim LMes As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes12
                        If LMes.Count > 0 Then
                            SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "TipoEncerrAbertura,'') IN " & UtilService.BuildIN(LMes) & " ) "
                        End If
                    End If
                End If


                ' Same grouping as the earlier branch, so the columns returned are Conta,
                ' ValorDebito, ValorCredito and Mes.
                SQL = SQL & "GROUP BY " & Conta & ", MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) "

                ' Both SALDOSINICIASV2 parameters are bound on every call, although the SQL refers
                ' to them only when Mes = 1.
                DT = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                           MilaLia.Core.SQL.Parameter("IDEscola", IDEscola),
                           MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico),
                           MilaLia.Core.SQL.Parameter("Mes", Mes),
                           MilaLia.Core.SQL.Parameter("SALDOSINICIASV2", OrigemLancamento.SALDOSINICIASV2.NomeReduzido),
                           MilaLia.Core.SQL.Parameter("SALDOSINICIASV2ANALITICA", OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido))
            End If
            Return DT
        End Function
        ''' <summary>
        ''' Per-account totals for 2018 onward, with no Mes column. Closing origins and both
        ''' opening-balance origins are always excluded. A date range, when both ends are given,
        ''' replaces the month filter.
        ''' </summary>
        Private Function GetMovimentosMesParaBalanceteApartir2018(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, DataInicio As Date?, DataFim As Date?) As DataTable
            Dim L As New List(Of String)(New String() {OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido,
                                                       OrigemLancamento.BALANCOPOCMES13.NomeReduzido,
                                                       OrigemLancamento.SALDOSINICIASV2.NomeReduzido,
                                                       OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido
                                                       })

            ' From 2019, the initial budget entries are also excluded for any month above 0. Month
            ' 0 keeps them, and so does every month of 2018.
            ' GetMovimentosMesOrcamentoInicialMesZero reads those same origins on their own.
            If AnoEconomico >= 2019 AndAlso Mes > 0 Then
                L.Add(OrigemLancamento.ORCDESPINIC.NomeReduzido)
                L.Add(OrigemLancamento.ORCRECINIC.NomeReduzido)
            End If


            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim DT As New DataTable
            Dim Conta As String = "CASE WHEN Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)<=0 THEN REPLACE(" & Tab._NomeTabelaPCampos & "ContaPOC,'.','') ELSE REPLACE(SUBSTRING(" & Tab._NomeTabelaPCampos & "ContaPOC, 1,Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)-1),'.','') END "

            Dim SQL As String = "SELECT " & Conta & " As Conta, SUM(" & Tab._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, SUM(" & Tab._NomeTabelaPCampos & "ValorCredito) AS ValorCredito "
            SQL &= "FROM " & Tab._NomeTabela & " "
            SQL &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & Tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
            SQL &= "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento NOT IN " & UtilService.BuildIN(L) & " ) "

            ' Both dates are required; if only one is set, the month filter is used instead.
            ' BETWEEN includes both ends, and the dates are written as literals through ToSqlDate.
            If DataInicio.HasValue AndAlso DataFim.HasValue Then
                SQL &= "AND (" & Tab._NomeTabelaPCampos & "DataLancamento BETWEEN '" & DataInicio.Value.ToSqlDate() & "' AND '" & DataFim.Value.ToSqlDate() & "') "
            Else
                ' The month test ignores the year, which is bounded by the AnoEconomico condition
                ' above.
                SQL &= "AND (MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) = " & Mes & ") "
            End If

            ' Rows tied to an initial-balance record are skipped; a null FK counts as 0 and
            ' passes.
            SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "Fk_SaldosIniciais,0) =0) "

            ' TEM DE EXCLUIR AS LINHAS QUE SÃO CLASSE 1 CLASSE 2 CLASSE 9
            ' em função da tabela Contas --> se ContaEO --> não pode entrar
            Dim LTodosMeses As New List(Of String)
            ' Closing types of months 13 and 14 are excluded whatever the month, while month-12
            ' codes are not in this list, so December closing entries stay in.
            LTodosMeses.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13)
            LTodosMeses.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14)
            ' When no codes are configured, no NOT IN clause is added at all.
            If LTodosMeses.Count > 0 Then
                SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "TipoEncerrAbertura,'') NOT IN " & UtilService.BuildIN(LTodosMeses) & " ) "
            End If

            SQL = SQL & "GROUP BY " & Conta
            SQL = SQL.FormatWith(OrigemLancamento.SALDOSINICIASV2.NomeReduzido, OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido)
            DT = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                       MilaLia.Core.SQL.Parameter("IDEscola", IDEscola),
                       MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

            Return DT
        End Function
        ''' <summary>
        ''' Sums only the initial budget origins (expense and revenue) for the year, over all dates,
        ''' one row per normalized account. It complements the 2018+ query, which leaves these out
        ''' for months above 0.
        ''' </summary>
        Private Function GetMovimentosMesOrcamentoInicialMesZero(IDEscola As Integer, AnoEconomico As Integer) As DataTable


            ' NL is the column prefix, used only to shorten the concatenations below.
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim NL As String = Tab._NomeTabelaPCampos

            Dim L As List(Of String) = (New String() {OrigemLancamento.ORCDESPINIC.NomeReduzido,
                                                      OrigemLancamento.ORCRECINIC.NomeReduzido}).ToList

            Dim Conta As String = "CASE WHEN Charindex('#', " & NL & "ContaPOC)<=0 THEN REPLACE(" & NL & "ContaPOC,'.','') ELSE REPLACE(SUBSTRING(" & NL & "ContaPOC, 1,Charindex('#', " & NL & "ContaPOC)-1),'.','') END "

            Dim SQL As String = "SELECT " & Conta & " As Conta, SUM(" & NL & "ValorDebito) AS ValorDebito, SUM(" & NL & "ValorCredito) AS ValorCredito "
            SQL &= "FROM " & Tab._NomeTabela & " "
            SQL &= "WHERE (" & NL & "FK_Escola = @IDEscola) AND (" & NL & "AnoEconomico = @AnoEconomico) "
            SQL &= "AND (" & NL & "CodigoTipoLancamento IN " & UtilService.BuildIN(L) & " ) "

            SQL = SQL & "GROUP BY " & Conta

            Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                           MilaLia.Core.SQL.Parameter("IDEscola", IDEscola),
                           MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

            Return DT
        End Function
        ''' <summary>
        ''' Reconciles list L in place with the real totals over DataInicio..DataFim. For each
        ''' account, current debit/credit is adjusted so that prior year + accumulated + current
        ''' equals the range total. Missing accounts are appended, and lines with a prior balance
        ''' but no movement in the range get their prior amounts reversed. The table is chosen by
        ''' DataInicio.Year.
        ''' </summary>
        Private Sub RepairBalanceteJulho2017(IDEscola As Integer, L As List(Of DTOBalancetePOC), DcContas As Dictionary(Of String, String), DictDescricaoContasAnalitica As Dictionary(Of String, String), Fornecedores As List(Of DTOFornecedor), DcContasInativas As Dictionary(Of String, String), DataInicio As Date, DataFim As Date, MesReparacao As Integer)
            Dim U As New UtilService
            Dim _ContasSaldoFinalService As New ContasSaldoFinalService
            Dim _ContasService As New ContasService

            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

            Dim Conta As String = "CASE WHEN Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)<=0 THEN REPLACE(" & Tab._NomeTabelaPCampos & "ContaPOC,'.','') ELSE REPLACE(SUBSTRING(" & Tab._NomeTabelaPCampos & "ContaPOC, 1,Charindex('#', " & Tab._NomeTabelaPCampos & "ContaPOC)-1),'.','') END "

            Dim SQL As String = "SELECT " & Conta & " As Conta, SUM(" & Tab._NomeTabelaPCampos & "ValorDebito) AS ValorDebito, SUM(" & Tab._NomeTabelaPCampos & "ValorCredito) AS ValorCredito "
            SQL &= "FROM " & Tab._NomeTabela & " "
            ' There is no AnoEconomico condition; the date range alone limits the rows.
            SQL &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & U.SQLIsBetween(Tab._NomeTabelaPCampos & "DataLancamento", DataInicio, DataFim) & ") "
            ' Only for a month-13 repair ending in 2018 or later: closing types of months 12, 13
            ' and 14, plus both opening-balance origins, are excluded.
            If DataFim.Year >= 2018 And MesReparacao = 13 Then

                Dim TodosMeses As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13
                TodosMeses.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes12)
                TodosMeses.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14)

                If TodosMeses.Count > 0 Then
                    SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "TipoEncerrAbertura,'') NOT IN " & UtilService.BuildIN(TodosMeses) & ") "
                End If

                Dim L25 As New List(Of String)(New String() {OrigemLancamento.SALDOSINICIASV2.NomeReduzido,
                                                                 OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido})
                SQL &= "AND (ISNULL(" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento,'') NOT IN " & UtilService.BuildIN(L25) & ") "
            End If


            SQL &= "GROUP BY " & Conta & " "
            Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                           MilaLia.Core.SQL.Parameter("IDEscola", IDEscola))

            ' LA holds the accounts returned with a non-empty code. The second loop uses it to
            ' find list lines that had no movement in the range.
            Dim LA As List(Of String) = DataTables.Distinct(Of String)(DT.Select("Conta <> ''")).ToList
            Dim _ContabilidadeAnaliticaService As New ContabilidadeAnaliticaService

            For Each R As DataRow In DT.Rows
                Dim ContaNova As String = R.Try("Conta", "")

                Dim ValorDebito As Decimal = R.Try("ValorDebito", 0D)
                Dim ValorCredito As Decimal = R.Try("ValorCredito", 0D)

                ' Inactive accounts are skipped. Codes starting with '9' are checked through
                ' ContabilidadeAnaliticaService instead of the DcContasInativas dictionary.
                If Not ContaNova.StartsWith("9") AndAlso DcContasInativas.ContainsKey(ContaNova) Then Continue For
                If ContaNova.StartsWith("9") And Not _ContabilidadeAnaliticaService.ContaAtiva(ContaNova) Then
                    Continue For
                End If


                ' Matches on the normalized code; if the list holds the same account twice, only
                ' the first line is corrected.
                Dim M As DTOBalancetePOC = L.FirstOrDefault(Function(x) x._ContaPoc = ContaNova)

                ' A new line starts with zero prior-year, accumulated and prior-balance values, so
                ' the whole range total becomes current movement, and the balance is computed from
                ' a zero opening.
                If M Is Nothing Then
                    ' não existe a conta → cria
                    Dim DescContaNova As String = _ContasService.GetDescricaoContaPOCE(DcContas, ContaNova, DictDescricaoContasAnalitica, Fornecedores)
                    Dim tupSaldos As Tuple(Of Decimal, Decimal, Boolean) = _ContasSaldoFinalService.CalculaSaldoFinal_Dec(ContaNova,
                                                                                                                     0, 0, ValorDebito, ValorCredito)
                    Dim dtonova As New DTOBalancetePOC(0, ContaNova, DescContaNova, 0, 0, 0, 0, 0, 0, ValorDebito, ValorCredito,
                                                            tupSaldos.Item1, tupSaldos.Item2, False, True)
                    L.Add(dtonova)
                Else
                    ' existe na tabela dos balancetes POC, 
                    ' tenho de somar a diferença

                    Dim _AnteriorDebito As Decimal
                    Dim _AnteriorCredito As Decimal

                    ' What the line already accounts for outside current movement. The range total
                    ' minus this is the correct current value. For example, prior-year debit 100
                    ' plus accumulated debit 50 against a range debit of 180 gives a difference of
                    ' 30, which is added to AtualDebito.
                    _AnteriorDebito = CDec(M._AnoAnteriorDebito) + CDec(M._AcumuladoDebito)
                    _AnteriorCredito = CDec(M._AnoAnteriorCredito) + CDec(M._AcumuladoCredito)

                    Dim _ADiferencaDebito As Decimal = ValorDebito - _AnteriorDebito
                    Dim _ADiferencaCredito As Decimal = ValorCredito - _AnteriorCredito
                    ' Lines whose totals already match are left untouched, balances included.
                    If _ADiferencaDebito <> 0 OrElse _ADiferencaCredito <> 0 Then
                        M._AtualDebito += _ADiferencaDebito
                        M._AtualCredito += _ADiferencaCredito

                        ' A negative current side is moved to the other side. For example, debit
                        ' -20 with credit 5 becomes credit 25 and debit 0. Because of the ElseIf,
                        ' only the debit side is checked when both are negative.
                        If (M._AtualDebito < 0) Then
                            M._AtualCredito += Math.Abs(M._AtualDebito)
                            M._AtualCredito = UtilService.Arredonda(M._AtualCredito, 2)
                            M._AtualDebito = 0
                        ElseIf (M._AtualCredito < 0) Then
                            M._AtualDebito += Math.Abs(M._AtualCredito)
                            M._AtualDebito = UtilService.Arredonda(M._AtualDebito, 2)
                            M._AtualCredito = 0
                        End If

                        ' The balance is recomputed from the stored prior balance and the
                        ' corrected current movement, then rounded to 2 decimals.
                        Dim tupSaldos As Tuple(Of Decimal, Decimal, Boolean) = _ContasSaldoFinalService.CalculaSaldoFinal_Dec(ContaNova,
                                                                                                                     M._SaldoAnteriorDebito, M._SaldoAnteriorCredito, M._AtualDebito, M._AtualCredito)
                        M._SaldoDebito = UtilService.Arredonda(tupSaldos.Item1, 2)
                        M._SaldoCredito = UtilService.Arredonda(tupSaldos.Item2, 2)

                    End If
                End If
            Next

            ' Lines for accounts with no movement in the range.
            For Each M In L.Where(Function(x) Not LA.Contains(x._ContaPoc)).ToList
                ' Lines without a prior balance on either side are left as they are.
                If M._SaldoAnteriorCredito = 0 AndAlso M._SaldoAnteriorDebito = 0 Then Continue For

                ' tenho de somar a diferença
                Dim _AnteriorDebito As Decimal
                Dim _AnteriorCredito As Decimal

                _AnteriorDebito = CDec(M._AnoAnteriorDebito) + CDec(M._AcumuladoDebito)
                _AnteriorCredito = CDec(M._AnoAnteriorCredito) + CDec(M._AcumuladoCredito)


                ' With nothing prior, there is nothing to reverse.
                If _AnteriorDebito = 0 AndAlso _AnteriorCredito = 0 Then Continue For

                ' Prior debit is added as current credit and prior credit as current debit. For
                ' example, prior debit 100 and credit 40 give AtualCredito +100 and AtualDebito
                ' +40, so the movement over the range nets to zero.
                If _AnteriorDebito <> 0 Then
                    M._AtualCredito += _AnteriorDebito
                End If
                If _AnteriorCredito <> 0 Then
                    M._AtualDebito += _AnteriorCredito
                End If

                ' The balance is recomputed the same way as for matched lines at 245.
                Dim tupSaldos As Tuple(Of Decimal, Decimal, Boolean) = _ContasSaldoFinalService.CalculaSaldoFinal_Dec(M._ContaPoc,
                                                                                                                     M._SaldoAnteriorDebito, M._SaldoAnteriorCredito, M._AtualDebito, M._AtualCredito)
                M._SaldoDebito = UtilService.Arredonda(tupSaldos.Item1, 2)
                M._SaldoCredito = UtilService.Arredonda(tupSaldos.Item2, 2)


            Next
        End Sub
        ''' <summary>
        ''' Obter os movimentos que estão na base do Balancete PCE do mês 
        ''' servirá para depois fazer o debug do balancete PCE 
        ''' uma vez que este pode não ter a sua informação
        ''',Correta, mesmo com o botão carregar dados ou outro que possa 
        ''' ter sido utilizado e alterado os dados do balancete
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="Mes"></param>
        ''' <param name="Conta"></param>
        ''' <returns></returns>
        Public Function GetMovimentosBalanceteAtualDebitoCredito(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, Conta As String) As List(Of DTOLancamentoContaPOC)
            ' Filters by the first three characters of the stored ContaPOC, not the normalized
            ' code, so Conta must match that stored prefix. The year comes from
            ' YEAR(DataLancamento), not the AnoEconomico column, and rows are ordered newest
            ' first.
            Dim L As New List(Of DTOLancamentoContaPOC)
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' All columns are selected because ContasService.BuildDTOLancamentoPOC builds each DTO
            ' straight from the row.
            Dim SQL As String = "SELECT * "
            SQL &= "FROM " & Tab._NomeTabela & " "
            SQL &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @IdEscola) AND (LEFT(" & Tab._NomeTabelaPCampos & "ContaPOC, 3) = @Conta) "
            SQL &= "AND (YEAR(" & Tab._NomeTabelaPCampos & "DataLancamento) = @AnoEconomico) AND (MONTH(" & Tab._NomeTabelaPCampos & "DataLancamento) = @Mes) "
            SQL &= "ORDER BY " & Tab._NomeTabelaPCampos & "DataLancamento DESC "

            Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL,
                                MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico),
                                MilaLia.Core.SQL.Parameter("IdEscola", IdEscola),
                                MilaLia.Core.SQL.Parameter("Conta", Conta),
                                MilaLia.Core.SQL.Parameter("Mes", Mes))
            For Each R As DataRow In DT.Rows
                Dim dto As DTOLancamentoContaPOC
                ' A new ContasService is created for every row, and Nothing is passed as the first
                ' argument.
                dto = (New ContasService()).BuildDTOLancamentoPOC(Nothing, R)

                L.Add(dto)
            Next

            Return L

        End Function
        ''' <summary>
        ''' Guarda a informação do Balancete em a nossa informação anterior não corresponder
        ''' </summary>
        ''' <param name="IDEscola">IDEscola que está em sessão</param>
        ''' <param name="FKAnoEconomico">Ano Economico</param>
        ''' <param name="Mes">Mês do Balancete</param>
        ''' <param name="Ldto">lista dto de Balancete</param>
        ''' <param name="UtilizadorLOG">Utilizador do LOG</param>
        Public Sub SaveBalancetePOC(IDEscola As Integer, FKAnoEconomico As Integer, Mes As Integer, ByRef Ldto As List(Of DTOBalancetePOC), UtilizadorLOG As String, Optional DataInicio As Date? = Nothing, Optional DataFim As Date? = Nothing)
            '' reparar a gravação: a partir de 3.1.2021
            If DataInicio IsNot Nothing AndAlso DataInicio.Value.Year <= 2020 Then
                ' Ranges that start in 2020 or earlier are dropped, so those balancetes are stored
                ' and found by school, year and month alone.
                DataInicio = Nothing
                DataFim = Nothing
            End If


            ' o balancete não tem
            Dim PKBalancetePOC As Integer = GetPKBalancete(IDEscola, FKAnoEconomico, Mes, DataInicio, DataFim)

            Dim mBalancete As M_BalancetePOC
            ' The header is saved first, because each line needs its PK as a foreign key.
            If (PKBalancetePOC = 0) Then
                mBalancete = New M_BalancetePOC(0)
                mBalancete.FK_Escola = IDEscola
                mBalancete.FK_AnoEconomico = FKAnoEconomico
                mBalancete.Mes = Mes
                If DataInicio Is Nothing Then
                    ' Setting HasValue to False is how the model leaves the date columns empty.
                    mBalancete.DataInicioHasValue = False
                Else
                    mBalancete.DataInicio = DataInicio.Value
                End If
                If DataFim Is Nothing Then
                    mBalancete.DataFimHasValue = False
                Else
                    mBalancete.DataFim = DataFim.Value
                End If
                mBalancete.Save(UtilizadorLOG)
                ' The key is read back after Save, as the lines below need it.
                PKBalancetePOC = mBalancete.PK_BalancetePOC
            End If

            ' insert nas linhas
            Dim mValores As M_BalancetePOCValores
            For Each K As DTOBalancetePOC In Ldto
                ' Each line is loaded by its stored PK. As with the header at 340, a value of 0
                ' gives a new record.
                mValores = New M_BalancetePOCValores(K._PKLinhaBalancetePOC)

                ' The FK is rewritten on every line, so lines loaded from another header are moved
                ' under this one.
                mValores.FK_BalancetePOC = PKBalancetePOC
                mValores.ContaPOC = K._ContaPoc
                mValores.Descricao = K._DescricaoContaPOC
                mValores.AnoAnteriorDebito = K._AnoAnteriorDebito
                mValores.AnoAnteriorCredito = K._AnoAnteriorCredito
                mValores.AcumuladoDebito = K._AcumuladoDebito
                mValores.AcumuladoCredito = K._AcumuladoCredito
                mValores.SaldoAnteriorDebito = K._SaldoAnteriorDebito
                mValores.SaldoAnteriorCredito = K._SaldoAnteriorCredito
                mValores.AtualDebito = K._AtualDebito
                mValores.AtualCredito = K._AtualCredito
                mValores.SaldoDebito = K._SaldoDebito
                mValores.SaldoCredito = K._SaldoCredito

                mValores.Save(UtilizadorLOG)
                ' The saved PK is stored back on the DTO, so a later save of the same list targets
                ' the same line.
                K._PKLinhaBalancetePOC = mValores.PK_BalancetePOCValor

            Next

        End Sub
        ''' <summary>
        ''' Returns "Criado: &lt;date&gt;, Mod: &lt;date&gt;", built from the earliest CreatedOn and
        ''' the latest ModifiedOn over every line of the headers matching school, year and month,
        ''' whatever their date range. It returns "" when there are no lines.
        ''' </summary>
        Public Function GetDataAlteracaoBalancete(IDEscola As Integer, FKAnoEconomico As Integer, Mes As Integer) As String
            ' An aggregate without GROUP BY always returns one row, with nulls when nothing
            ' matches; that case is handled at 392.
            Dim ds As DataSet = DirectCast(DALContab.DB.Select("MIN(" & M_BalancetePOCValores.CreatedOnColumn.QualifiedName & ") AS Criacao ",
                                        "MAX(" & M_BalancetePOCValores.ModifiedOnColumn.QualifiedName & ") AS Modificacao "), SqlQuery).
                                From(M_BalancetePOC.Schema).
                                InnerJoin(M_BalancetePOCValores.FK_BalancetePOCColumn, M_BalancetePOC.PK_BalancetePOCColumn).
                                Where(M_BalancetePOC.Columns.FK_Escola).IsEqualTo(IDEscola).
                                And(M_BalancetePOC.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico).
                                And(M_BalancetePOC.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet
            ' The row-count test only guards the indexing, since the aggregate query yields one
            ' row.
            If ds.Tables(0).Rows.Count > 0 Then
                ' A null Criacao means no line matched, so an empty string is returned rather than
                ' the 1900 fallback.
                If ds.Tables(0).Rows(0)("Criacao") Is DBNull.Value Then
                    Return ""
                End If
                ' 1900-01-01 is used only if the value cannot be read. Both values are formatted
                ' as dd/mm/yyyy hh:mm:ss by Dates.To_ddmmyyyyhhmmss.
                Dim Criado As String = Dates.To_ddmmyyyyhhmmss(ds.Tables(0).Rows(0).Try("Criacao", New Date(1900, 1, 1)))
                Dim Mod_ As String = Dates.To_ddmmyyyyhhmmss(ds.Tables(0).Rows(0).Try("Modificacao", New Date(1900, 1, 1)))
                Return "Criado: " + Criado + ", Mod: " + Mod_
            End If

            Return ""
        End Function
    End Class
End Namespace
