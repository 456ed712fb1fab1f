' Runs year-scoped consistency checks on accounting records and returns the rows or messages that
' fail them. Each check builds a SQL string from table and column names supplied by the data layer
' and binds the year, and the school where it filters on one, as parameters. It then drops
' annulled postings with UtilsSNCService.RemovePksAnulacoesFromDataTable and compares rounded
' totals in memory. The POC posting table depends on the year, so every check resolves it through
' GetTableNameLancamentosPOC before querying. The checks work only on local variables, so they can
' be called in any order.
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
    Partial Public Class ValidacaoServiceNew

#Region "Validação GERAL"


        ''' <summary>
        ''' Valida se há Lançamentos da conta 31 associados a Encargos cujos débitos e créditos não estão balanceados
        ''' </summary>
        Public Function Check_Conta31ComSaldo(IDEscolas As Integer, Ano As Integer, DcContas As Dictionary(Of String, String)) As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
            ' Holds every matching posting as a DTO; it is still empty when returned by the early
            ' exit below.
            Dim LstRegistosPOC As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)


            ' Collects one representative posting for each encargo whose account-31 debits and
            ' credits differ.
            Dim LstResultErros As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
            Dim CService As New ContasService

            'Obter lista de contas
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            ' Selects every column because BuildDTOLancamentoPOC is handed the whole row.
            Dim sSQL As String = "SELECT " & Tab._NomeTabela & ".*  "
            sSQL &= "FROM " & Tab._NomeTabela & " "

            'obter list de lancamentos 31 associados a Encargos (ExtraFolhaDescontoTrabalhadorEscola)
            'Prestacao Normal
            sSQL &= "WHERE  (" & Tab._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            ' A posting qualifies if it is linked to a normal encargo, a SASE encargo, or both.
            sSQL &= "AND ((" & Tab._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & Tab._NomeTabelaPCampos & "FK_EncargoSASE > 0)) "
            ' Matches any account whose code begins with 31, such as 311 or 3181.
            sSQL &= "AND (LEFT(" & Tab._NomeTabelaPCampos & "ContaPOC,2) = '31') "

            'Nao incluir registos anulados
            sSQL &= "AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

            ' Ordering by number makes the first row met for each encargo in the loops below its
            ' lowest-numbered posting, and that is the row reported.
            sSQL &= "ORDER BY " & Tab._NomeTabelaPCampos & "NumeroLancamento "


            ' Only @Ano is bound; the table and column names are concatenated into the text.
            Dim tb As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano))


            'excluir registos anulados/exemplo 5372
            UtilsSNCService.RemovePksAnulacoesFromDataTable(tb, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

            ' No qualifying postings means nothing to balance, so an empty list is returned.
            If tb.Rows.Count = 0 Then Return LstRegistosPOC

            For Each dr As DataRow In tb.Rows
                LstRegistosPOC.Add(CService.BuildDTOLancamentoPOC(DcContas, dr))
            Next

            'TOTAIS
            Dim total_CreditosTab As Double = UtilService.Arredonda(LstRegistosPOC.Sum(Function(x) x._ValorCredito), 2)
            ' Totals are rounded to two decimals so that floating-point residue does not make
            ' equal sums look different.
            Dim total_DebitosTab As Double = UtilService.Arredonda(LstRegistosPOC.Sum(Function(x) x._ValorDebito), 2)

            'diferença em sada
            Dim diff As Double = total_DebitosTab - total_CreditosTab
            ' The per-encargo breakdown runs only when the grand totals differ. Example: encargo 7
            ' with debit 50 and encargo 9 with credit 50 give equal totals, so no error is
            ' returned even though each encargo alone is unbalanced.
            If diff = 0 Then Return LstResultErros

            ' Both dictionaries act as sets of encargo keys already checked, with key and value
            ' equal; Add throws on a duplicate key, so the ContainsKey guard in each loop is
            ' required.
            Dim dcEncargos_SASE As New Dictionary(Of Integer, Integer)
            Dim dcEncargos As New Dictionary(Of Integer, Integer)


            'nova regra
            'Então mostrar lista de lançamentos cuja soma dos lançamentos por FK_encargo não está balanceada

            'lista de Encargos SASE
            Dim LstRegistos_SASE As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC) = LstRegistosPOC.FindAll(Function(x) x._FKEncargoSASE > 0)
            'lista saldos por FK_Encargo (prestacao normal)
            Dim LstRegistos_PEnc_with31 As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC) = LstRegistosPOC.FindAll(Function(x) x._FKEncargo > 0)

            ' Each distinct FK_Encargo is summed once, on the first of its postings reached in
            ' number order.
            For Each dr As ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC In LstRegistos_PEnc_with31
                Dim FK_Encargo As Integer = dr._FKEncargo
                If dcEncargos.ContainsKey(FK_Encargo) Then Continue For

                ' Gathers every account-31 posting of this encargo, so the loop's cost grows with
                ' the square of the row count.
                Dim LstReg2 As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC) = LstRegistos_PEnc_with31.FindAll(Function(x) x._FKEncargo = FK_Encargo)

                'regra para planos longos.  (Acerto das 31 com FK_Encargo Prestação Normal)
                'verificar apenas se total debitos=creditos para as 31
                Dim PEnc_Total_Contas_Creditos As Decimal = UtilService.Arredonda(LstReg2.Sum(Function(x) CType(x._ValorCredito, Decimal)), 2)
                Dim PEnc_Total_Contas_Debitos As Decimal = UtilService.Arredonda(LstReg2.Sum(Function(x) CType(x._ValorDebito, Decimal)), 2)

                If PEnc_Total_Contas_Debitos <> PEnc_Total_Contas_Creditos Then
                    ' Only this first posting is added, not all rows of the encargo. Example:
                    ' encargo 12 with debits 100 and credits 60 adds one row.
                    LstResultErros.Add(dr)
                End If

                ' Marks the encargo as checked so its later postings are skipped by the guard
                ' above.
                dcEncargos.Add(dr._FKEncargo, dr._FKEncargo)
            Next


            ' Repeats the same grouping for SASE encargos; a posting with both keys set is in both
            ' lists and can be reported twice.
            For Each dr As ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC In LstRegistos_SASE
                Dim FK_Encargo_SASE As Integer = dr._FKEncargoSASE
                If dcEncargos_SASE.ContainsKey(FK_Encargo_SASE) Then Continue For

                Dim LstReg2 As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC) = LstRegistos_SASE.FindAll(Function(x) x._FKEncargoSASE = FK_Encargo_SASE)

                'verificar apenas se total debitos=creditos para as 31
                Dim PEnc_Total_Contas_Creditos As Decimal = UtilService.Arredonda(LstReg2.Sum(Function(x) CType(x._ValorCredito, Decimal)), 2)
                Dim PEnc_Total_Contas_Debitos As Decimal = UtilService.Arredonda(LstReg2.Sum(Function(x) CType(x._ValorDebito, Decimal)), 2)

                If PEnc_Total_Contas_Debitos <> PEnc_Total_Contas_Creditos Then
                    LstResultErros.Add(dr)
                End If

                ' Marks the SASE encargo as checked.
                dcEncargos_SASE.Add(dr._FKEncargoSASE, dr._FKEncargoSASE)
            Next

            Return LstResultErros

        End Function


        ''' <summary>
        ''' Compares column 6 of cash-sheet entries with the uncollected revenues registered against
        ''' that column, and each revenue with its net account-219 postings, returning one message
        ''' for each mismatch.
        ''' </summary>
        Public Function Check_ReceitasNC_Col6_EntradaFolhaCofre(IDEscola As Integer, Ano As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)
            ' Messages carry the revenue key when one is known, and 0 otherwise.
            Dim Err As New List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)


            'Totais Conta POC (219) por Registo para as Folhas de Cofre com Valor da coluna 6 <> 0 
            Dim sSQL As String = "SELECT " & DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & ", " &
                                              DALContab.M_FolhaCofreEntrada.ValorColuna6Column.QualifiedName & ", " &
                                              DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", " &
                                              DALContab.M_FolhaCofre.DataColumn.QualifiedName & " " &
                                  "FROM " & DALContab.Tables.M_FolhaCofreEntrada & " INNER JOIN " &
                                          DALContab.Tables.M_FolhaCofre & " ON " & DALContab.M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " " &
                                  "WHERE (" & DALContab.M_FolhaCofreEntrada.ValorColuna6Column.QualifiedName & " <> 0) AND (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            ' Yields one row per entry line with a non-zero column 6; a sheet with several such
            ' lines produces several rows.
            Dim diffSaldos As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

            ' Nothing to compare when no sheet has a column 6 value.
            If diffSaldos.Rows.Count = 0 Then Return Err


            ' The distinct sheet keys feed the IN list of the next query; the previous check
            ' ensures there is at least one.
            Dim lstFolhascofre As List(Of Integer) = diffSaldos.Distinct("FK_FolhaCofre").ToList

            'ReceitasNC para a col6 
            sSQL = "SELECT " & DALContab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " &
                               DALContab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " &
                               DALContab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ", " &
                               DALContab.M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " " &
             "FROM " & DALContab.Tables.M_ReceitasNaoCobradas & " " &
             "WHERE (" & DALContab.M_ReceitasNaoCobradas.NumeroColunaFolhaCofreColumn.QualifiedName & " = 6) AND (" & DALContab.M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " IN " & UtilService.BuildIN(lstFolhascofre, "") & ")"
            ' Only revenues recorded in column 6 of those sheets are fetched.
            Dim diffSaldos_ReceitasNC As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

            Dim lstPKLiquidacoes As List(Of Integer) = diffSaldos_ReceitasNC.Distinct("PK_ReceitaNaoCobrada").ToList
            ' Adds -1 when no revenue was found so that BuildIN always receives at least one
            ' value.
            If lstPKLiquidacoes.Count = 0 Then lstPKLiquidacoes.Add(-1)


            'POC
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            ' Only the fields used by the 219 totals are selected.
            sSQL = "SELECT DISTINCT " &
                                    Tab._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                                    Tab._NomeTabelaPCampos & "FK_ReceitaNaoCobrada, " &
                                    Tab._NomeTabelaPCampos & "ContaPOC, " &
                                    Tab._NomeTabelaPCampos & "NumeroLancamento, " &
                                    Tab._NomeTabelaPCampos & "ValorDebito, " &
                                    Tab._NomeTabelaPCampos & "ValorCredito  "
            sSQL &= "FROM " & Tab._NomeTabela & "  "

            'Prestacao Normal
            sSQL &= "WHERE  (" & Tab._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (" & Tab._NomeTabelaPCampos & "FK_ReceitaNaoCobrada IN " & UtilService.BuildIN(lstPKLiquidacoes, "") & ") "
            'Nao incluir registos anulados
            sSQL &= "AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            sSQL &= "ORDER BY " & Tab._NomeTabelaPCampos & "NumeroLancamento "

            ' Only @Ano is bound; the revenue keys are already inside the IN list.
            Dim TablPOC As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano))

            'excluir registos anulados/exemplo 5372
            UtilsSNCService.RemovePksAnulacoesFromDataTable(TablPOC, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RECEITANAOCOBRADA", "")

            ' Each cash-sheet row is checked against all revenues of its sheet.
            For Each dr As DataRow In diffSaldos.Rows
                Const colVal = "ValorColuna6"
                ' Values are read through Try, passing 0 or 0.0 as the fallback.
                Dim FKFolhaCofre As Integer = dr.Try("FK_FolhaCofre", 0)
                Dim TotalColuna6 As Double = dr.Try(colVal, 0.0)

                Dim T_ReceitasNC As Double = 0
                Dim lstReceitasNC As New List(Of Integer)

                ' DataTable.Select filters in memory; the integer key is concatenated into the
                ' filter expression.
                For Each drReceitasNC As DataRow In diffSaldos_ReceitasNC.Select("FK_FolhaCofre = " & FKFolhaCofre & "")
                    Dim MontanteCobrado As Double = drReceitasNC.Try("MontanteCobrado", 0.0)
                    Dim PK_ReceitaNC As Integer = drReceitasNC.Try("PK_ReceitaNaoCobrada", 0)
                    Dim NumReceita As Integer = drReceitasNC.Try("NumeroRecebimento", 0)

                    ' Summed for the sheet-level comparison after this inner loop.
                    T_ReceitasNC += MontanteCobrado

                    ' Revenue numbers are kept to list them in the sheet-level message.
                    lstReceitasNC.Add(NumReceita)
                    Dim hasConta219 As Boolean = False
                    Dim TotalCredContas219 As Double = 0.0
                    Dim TotalDebContas219 As Double = 0.0

                    ' Only postings on accounts whose code starts with 219 count toward the
                    ' revenue's total.
                    For Each drpoc As DataRow In TablPOC.Select("FK_ReceitaNaoCobrada = " & PK_ReceitaNC & "")
                        Dim ContaPOC As String = drpoc.Try("ContaPOC", "")
                        If ContaPOC.StartsWith("219") Then
                            hasConta219 = True

                            TotalCredContas219 += drpoc.Try("ValorCredito", 0.0)
                            TotalDebContas219 += drpoc.Try("ValorDebito", 0.0)
                        End If
                    Next

                    ' Net credit minus debit, rounded. Example: credits 120.00 and debits 20.00
                    ' give 100.00, which matches a collected amount of 100.
                    Dim TotalConta_219 As Double = UtilService.Arredonda(TotalCredContas219 - TotalDebContas219, 2)

                    ' A revenue with no 219 posting is reported with its key, unless its collected
                    ' amount is zero.
                    If Not hasConta219 Then
                        If MontanteCobrado <> 0 Then
                            'Se nao houver conta '219 no Plano da POC e valor Cobrado for diferente de 0 então mostrar erro.
                            Err.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(PK_ReceitaNC, "Liquidação Nº " & NumReceita & " (" & MontanteCobrado & ")", "Sem Registo de Conta '219'"))
                        End If
                    Else
                        ' The collected amount is compared as read, without rounding, against the
                        ' rounded 219 total.
                        If TotalConta_219 <> MontanteCobrado Then
                            If MontanteCobrado <> 0 Then
                                Err.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(0, "Liquidação Nº " & NumReceita & " (" & MontanteCobrado & ")", "Valor Conta '219' (" & TotalConta_219 & ")"))
                            End If
                        End If
                    End If


                Next
                ' Sheet-level check with both sides rounded. Example: column 6 of 250.00 against
                ' revenues 100 and 120 gives 250 ≠ 220, so one message lists both revenue numbers
                ' joined by "/".
                If UtilService.Arredonda(TotalColuna6, 2) <> UtilService.Arredonda(T_ReceitasNC, 2) Then
                    ' A missing sheet date is shown as 1900-01-01.
                    Err.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(0, "Liquidação Nº (" & String.Join("/", lstReceitasNC) & ") (" & UtilService.Arredonda(T_ReceitasNC, 2) & ")", "Folha de Cofre Nº" & dr.Try("NumeroDocumento", "0") & " - " & dr.Try("Data", New Date(1900, 1, 1).Date).ToShortDateString & " (" & UtilService.Arredonda(TotalColuna6, 2) & ")"))
                End If


            Next


            ' Messages with key 0 sort first; OrderBy is stable, so messages with equal keys keep
            ' the order they were added in.
            Return Err.OrderBy(Function(x) x.PK_Registo).ToList
        End Function


        ''' <summary>
        ''' Reports every uncollected revenue with a non-zero collected amount that has no POC
        ''' posting.
        ''' </summary>
        Public Function Check_ReceitasNC_SemPOC(IDEscola As Integer, Ano As Integer) As List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)
            Dim err As New List(Of ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais)

            Dim sSQL As String = "SELECT " & DALContab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " &
                               DALContab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " &
                               DALContab.M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & " " &
             "FROM " & DALContab.Tables.M_ReceitasNaoCobradas & " " &
             "WHERE (" & DALContab.M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            'check É feito para um unico numerorecebimento e não para o coluna 6 
            If Ano >= 2018 Then
                ' From 2018 on, only revenues recorded in cash-sheet column 5 are checked.
                sSQL &= "AND " & DALContab.M_ReceitasNaoCobradas.NumeroColunaFolhaCofreColumn.QualifiedName & "= 5 "
            End If
            ' Ordering by number keeps the messages in revenue-number order.
            sSQL &= "ORDER BY " & DALContab.M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & " "
            Dim diffSaldos_ReceitasNC As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano))

            'POC
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            ' Only the keys are fetched, because the check tests whether a posting exists and not
            ' its amounts.
            sSQL = "SELECT DISTINCT " &
                                    Tab._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                                    Tab._NomeTabelaPCampos & "FK_ReceitaNaoCobrada  "
            sSQL &= "FROM " & Tab._NomeTabela & "  "

            'Prestacao Normal
            sSQL &= "WHERE  (" & Tab._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento IN ('RECEITANAOCOBRADA','LIQUIDACAOABERTURA')) "

            'Nao incluir registos anulados
            sSQL &= "AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            ' A posting of either type, RECEITANAOCOBRADA or LIQUIDACAOABERTURA, counts as a link
            ' to the revenue.
            Dim TablPOC As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano))

            'excluir registos anulados/exemplo 5372
            UtilsSNCService.RemovePksAnulacoesFromDataTable(TablPOC, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('RECEITANAOCOBRADA','LIQUIDACAOABERTURA')", "")

            ' Each revenue is checked on its own against the POC table.
            For Each dr As DataRow In diffSaldos_ReceitasNC.Rows
                Dim MontanteCobrado As Double = dr.Try("MontanteCobrado", 0.0)
                ' Zero amounts need no posting, so they are skipped.
                If MontanteCobrado = 0 Then Continue For

                Dim PK_ReceitaNC As Integer = dr.Try("PK_ReceitaNaoCobrada", 0)
                Dim NumReceita As Integer = dr.Try("NumeroRecebimento", 0)

                ' Select returns an array that is empty when no posting refers to this revenue,
                ' and that empty case is what gets reported.
                Dim poc_rows As DataRow() = TablPOC.Select("FK_ReceitaNaoCobrada = " & PK_ReceitaNC & "")
                If poc_rows Is Nothing OrElse poc_rows.Count = 0 Then
                    'Se nao houver lançamento POC associado a ReceitaNC então mostrar erro.
                    err.Add(New ContabilidadeDAL.DALDTOs.DTOValidadorDadosGerais(PK_ReceitaNC, "Liquidação Nº " & NumReceita & "", "Valor:  " & MontanteCobrado & ""))
                End If
            Next


            ' Messages come out in revenue-number order, as read from the first query.
            Return err
        End Function


#End Region


    End Class


End Namespace
