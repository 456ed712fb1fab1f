' Applies a data correction for economic year 2017 to the accounting database. ChildRun first
' renames seven ledger account codes in one batch. It then runs three joined queries over ledger
' lines tied to material fund requisitions, and moves a line to a new account when its rounded
' debit plus credit equals a requisition rubric value. Next it activates and relabels account
' 74261, and finally calls CheckEntradaReqFundos_288019, which adds a balancing pair of ledger
' lines for paid requisition rubrics whose matching entries carry no 024 or 025 account. Every row
' written is stamped with _LogVersao in ModifiedBy or CreatedBy.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices

''' <summary>
''' Implements IUpdateBD by exposing Run and CreatedOn, while the update's own work sits in the
''' ChildRun override of AtualizacaoHelper.
''' </summary>
Friend Class Cont_2012246
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Written into ModifiedBy, and into CreatedBy for inserted rows, on every row this update
    ''' touches, so its changes can be found by that text.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.246"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer) 'Run Code Custom.

        ' The first rename matches on the exact description as well as on the old account, the
        ' year and the type code, and rewrites '2511072992' as '25111072072'.
        Dim query As String = "UPDATE M_LancamentoPOC SET ContaPOC = '25111072072', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511072992') AND (DescricaoLancamento = 'FF-123019 » ALIM. ALOJ. (07.02.07.01.10)') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        ' Each ORCRECINIC rename adds one digit to the account code, e.g.
        ' '012.151011#121_000_15.01.01.02.10' becomes '012.1510111#121_000_15.01.01.02.10';
        ' because every WHERE matches only the old code and the new code differs from it, running
        ' the batch a second time changes nothing.
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '012.1510111#121_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '012.151011#121_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '012.1510151#113_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '012.151015#113_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '031.1510111#121_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '031.151011#121_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '031.1510151#113_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '031.151015#113_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '034.1510111#121_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '034.151011#121_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        query &= "UPDATE M_LancamentoPOC SET ContaPOC = '034.1510151#113_000_15.01.01.02.10', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '034.151015#113_000_15.01.01.02.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'ORCRECINIC'); "
        ' All seven statements go to the database together in this single SQL.Q call, and the
        ' returned table is not read.
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        ' Joins each ledger line to its material fund requisition through FK_ReqFundosMaterial,
        ' then to the requisition's rubric lines and their funding source; a ledger line whose
        ' requisition has several rubric lines with that source comes back once per rubric line,
        ' so it moves if any one of those values matches.
        Dim QRequisicao As String = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ValorDebito, M_LancamentoPOC.ValorCredito, M_RequisicaoFundosRubricas.Valor "
        QRequisicao &= "FROM M_LancamentoPOC INNER JOIN "
        QRequisicao &= "M_RequisicaoFundos ON M_LancamentoPOC.FK_ReqFundosMaterial = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' Candidates are 2017 FCREQMATE lines still on account 1324, from source 288019, whose
        ' description contains ' - 06.02.03' anywhere.
        QRequisicao &= "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.ContaPOC = '1324') AND (D_FonteFinanciamento.NumFonteFinanciamento = 288019) AND "
        QRequisicao &= "(M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND (M_LancamentoPOC.DescricaoLancamento LIKE '% - 06.02.03%') "

        Dim dtFolhas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QRequisicao, SQL.EmptyParam)

        For Each DrRequisicao As DataRow In dtFolhas.Rows
            Dim PK_LancamentoPOC As Integer = DrRequisicao.Try("PK_LancamentoPOC", 0)
            Dim Debito As Decimal = DrRequisicao.Try("ValorDebito", Decimal.Zero)
            Dim Credito As Decimal = DrRequisicao.Try("ValorCredito", Decimal.Zero)
            Dim ValorRequisicao As Decimal = DrRequisicao.Try("Valor", Decimal.Zero)

            ' The line amount is debit plus credit rounded to two places, e.g. debit 0 and credit
            ' 125.40 gives 125.40, which moves the line only if the rubric Valor is exactly
            ' 125.40; a line with both sides filled is compared on their sum.
            Dim total As Decimal = DAL.UtilService.Arredonda(Debito + Credito, 2)
            If total = ValorRequisicao Then
                ' The WHERE on PK_LancamentoPOC limits the change to this one line; if the join
                ' returned the line once per matching rubric, the repeated updates just write the
                ' same account again.
                query = "UPDATE M_LancamentoPOC SET ContaPOC = '1328', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If
        Next


        ' Second pass, same equality test: lines on 268314 whose requisition rubric is from source
        ' 288 or 288019 move to 268319.
        QRequisicao = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ValorDebito, M_LancamentoPOC.ValorCredito, M_RequisicaoFundosRubricas.Valor "
        QRequisicao &= "FROM M_LancamentoPOC INNER JOIN "
        QRequisicao &= "M_RequisicaoFundos ON M_LancamentoPOC.FK_ReqFundosMaterial = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        QRequisicao &= "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.ContaPOC = '268314') AND (D_FonteFinanciamento.NumFonteFinanciamento IN (288, 288019)) "
        QRequisicao &= "AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND (M_LancamentoPOC.DescricaoLancamento LIKE '% - 06.02.03%') "

        ' dtFolhas is replaced by this pass's rows, since the first loop has already finished with
        ' it.
        dtFolhas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QRequisicao, SQL.EmptyParam)
        For Each DrRequisicao As DataRow In dtFolhas.Rows
            Dim PK_LancamentoPOC As Integer = DrRequisicao.Try("PK_LancamentoPOC", 0)
            Dim Debito As Decimal = DrRequisicao.Try("ValorDebito", Decimal.Zero)
            Dim Credito As Decimal = DrRequisicao.Try("ValorCredito", Decimal.Zero)
            Dim ValorRequisicao As Decimal = DrRequisicao.Try("Valor", Decimal.Zero)

            Dim total As Decimal = DAL.UtilService.Arredonda(Debito + Credito, 2)
            If total = ValorRequisicao Then
                query = "UPDATE M_LancamentoPOC SET ContaPOC = '268319', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If
        Next

        ' Third pass: lines on 74262 whose requisition rubric is from source 121019 move to 74261.
        QRequisicao = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ValorDebito, M_LancamentoPOC.ValorCredito, M_RequisicaoFundosRubricas.Valor "
        QRequisicao &= "FROM M_LancamentoPOC INNER JOIN "
        QRequisicao &= "M_RequisicaoFundos ON M_LancamentoPOC.FK_ReqFundosMaterial = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        QRequisicao &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        QRequisicao &= "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.ContaPOC = '74262') AND (D_FonteFinanciamento.NumFonteFinanciamento = 121019) AND "
        QRequisicao &= "(M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND (M_LancamentoPOC.DescricaoLancamento LIKE '% - 06.02.03%') "

        dtFolhas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, QRequisicao, SQL.EmptyParam)
        For Each DrRequisicao As DataRow In dtFolhas.Rows
            Dim PK_LancamentoPOC As Integer = DrRequisicao.Try("PK_LancamentoPOC", 0)
            Dim Debito As Decimal = DrRequisicao.Try("ValorDebito", Decimal.Zero)
            Dim Credito As Decimal = DrRequisicao.Try("ValorCredito", Decimal.Zero)
            Dim ValorRequisicao As Decimal = DrRequisicao.Try("Valor", Decimal.Zero)

            Dim total As Decimal = DAL.UtilService.Arredonda(Debito + Credito, 2)
            If total = ValorRequisicao Then
                query = "UPDATE M_LancamentoPOC SET ContaPOC = '74261', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
                SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If
        Next

        ' Account 74261, the target of the third pass, gets its description and Ativa = 1 whether
        ' or not any line was moved to it.
        query = "UPDATE D_ContasPOC SET Descricao = 'Transferências Tesouro - FF121 - Correntes', Ativa = 1 WHERE (CodigoConta = '74261') "
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        ' The accounts assigned by the three passes do not start with 024 or 025, so those moves
        ' do not change which requisitions the next step treats as already having an entry.
        CheckEntradaReqFundos_288019()

    End Sub

    ''' <summary>
    ''' For each paid, non-zero 2017 rubric line of source 288019, looks for live ledger lines of
    ''' the same requisition that carry exactly that amount. If none of them is on an account
    ''' starting with 024 or 025, and the last one returned has a nonzero NumeroLancamento, it
    ''' inserts a credit on a 024 account and an equal debit on a 025 account, both built from the
    ''' rubric and the activity number.
    ''' </summary>
    Private Sub CheckEntradaReqFundos_288019()

        Dim query As String = "SELECT M_RequisicaoFundosRubricas.Valor, D_FonteFinanciamento.NumFonteFinanciamento, D_RubricasContabilidade.Rubrica, M_RequisicaoFundos.PK_RequisicaoFundos, D_Atividade.NumAtividade "
        query &= "FROM M_RequisicaoFundos INNER JOIN "
        query &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        query &= "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        query &= "D_RubricasContabilidade ON M_RequisicaoFundosRubricas.FK_RubricaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade INNER JOIN "
        query &= "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade "
        ' A set DataPagamento is required, so only paid rubric lines are checked, and zero values
        ' are skipped.
        query &= "WHERE (D_FonteFinanciamento.NumFonteFinanciamento = 288019) AND (M_RequisicaoFundosRubricas.Valor <> 0) AND (M_RequisicaoFundos.AnoEconomico = 2017) AND " & _
                " (NOT (M_RequisicaoFundosRubricas.DataPagamento IS NULL)) "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim PK_RequisicaoFundos As Integer = dr.Try("PK_RequisicaoFundos", 0)
            Dim Valor As Decimal = dr.Try("Valor", Decimal.Zero)
            Dim Rubrica As String = dr.Try("Rubrica", "")
            Dim NumAtividade As Integer = dr.Try("NumAtividade", 0)

            query = "SELECT M_LancamentoPOC.DataLancamento, M_LancamentoPOC.CodigoTipoLancamento, M_LancamentoPOC.NumeroLancamento, "
            query &= "M_LancamentoPOC.DescricaoLancamento, M_LancamentoPOC.ContaPOC, M_LancamentoPOC.ValorDebito, M_LancamentoPOC.ValorCredito, "
            query &= "M_LancamentoPOC.FK_FolhaCofre, M_LancamentoPOC.FK_ReqFundosMaterial "
            query &= "FROM  M_LancamentoPOC LEFT OUTER JOIN "
            ' The self-join finds any line whose AnulacaoDePK_LancamentoPOC points at this one.
            ' Requiring La.AnulacaoDePK_LancamentoPOC IS NULL keeps only lines with no annulling
            ' entry, and the test on M_LancamentoPOC drops lines that are themselves annulments.
            query &= "M_LancamentoPOC AS La ON La.AnulacaoDePK_LancamentoPOC = M_LancamentoPOC.PK_LancamentoPOC "
            query &= "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.FK_ReqFundosMaterial = " & PK_RequisicaoFundos & ") AND (M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) "
            ' Valor becomes text in the current culture, with any comma changed to a dot so SQL
            ' reads a number, e.g. 37,5 under a Portuguese culture becomes 37.5; a line matches
            ' when either its debit or its credit equals it.
            query &= "AND (La.AnulacaoDePK_LancamentoPOC IS NULL) AND ((M_LancamentoPOC.ValorDebito = " & Replace(Valor, ",", ".") & ") OR (M_LancamentoPOC.ValorCredito = " & Replace(Valor, ",", ".") & ")) "

            Dim dtLancamentos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            ' bExiste marks that a 024/025 entry already exists. The other three hold the date,
            ' number and FK_FolhaCofre copied into the new pair, and a ValorNumLancamento of 0
            ' means no usable line was found.
            Dim bExiste As Boolean = False
            Dim ValorDataPagamento As Date = Nothing
            Dim ValorNumLancamento As Integer = 0
            Dim ValorFK_FolhaCofre As Integer = 0

            For Each drLancamentos As DataRow In dtLancamentos.Rows
                Dim ContaPOC As String = drLancamentos.Try("ContaPOC", "")
                ' Stops at the first 024/025 line; values gathered from earlier rows are then
                ' ignored, because bExiste blocks the insert.
                If ContaPOC.StartsWith("024") OrElse ContaPOC.StartsWith("025") Then
                    bExiste = True
                    Exit For
                End If
                ' Each row that is not 024/025 overwrites these three values, so the last such row
                ' in result order supplies them; a missing date falls back to the literal default,
                ' and .Date drops any time part.
                ValorDataPagamento = drLancamentos.Try("DataLancamento", #01/01/1900#).Date
                ValorNumLancamento = drLancamentos.Try("NumeroLancamento", 0)
                ValorFK_FolhaCofre = drLancamentos.Try("FK_FolhaCofre", 0)
            Next
            Const FundoFundos As String = "288019"
            ' With no matching lines at all, ValorNumLancamento stays 0 and nothing is inserted;
            ' the same happens when the last line read has number 0, even if an earlier one did
            ' not.
            If Not bExiste AndAlso ValorNumLancamento <> 0 Then 'nao possui lancamento de despesa

                Dim ContaPOC01 As String = ""
                Dim ContaPOC02 As String = ""
                Dim DescDoc As String = ""

                ' Example: Rubrica '06.02.03' with NumAtividade 12 gives '02429#288019_12_' and
                ' '02529#288019_12_'; any other rubric uses the prefixes 02479 and 02579 instead.
                If Rubrica.StartsWith("06") Then 'Assistencia Médica
                    ContaPOC01 = "02429" & "#" & FundoFundos & "_" & NumAtividade & "_"
                    ContaPOC02 = "02529" & "#" & FundoFundos & "_" & NumAtividade & "_"
                    DescDoc = "Folha Cofre Registo Requisição Material - 06.02.03"
                Else 'Caixa_FF
                    ContaPOC01 = "02479" & "#" & FundoFundos & "_" & NumAtividade & "_"
                    ContaPOC02 = "02579" & "#" & FundoFundos & "_" & NumAtividade & "_"
                    DescDoc = "Folha Cofre Registo Requisição Material - 11.02.00"
                End If

                ' The first entry credits ContaPOC01 with Valor and sets ValorDebito to 0. It
                ' reuses the found line's date, number and FK_FolhaCofre, links back through
                ' FK_ReqFundosMaterial, and writes FK_Escola 1, AnoEconomico 2017, no annulment
                ' link and 0 for every other foreign key.
                query = "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, "
                query &= "ValorCredito, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                query &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                query &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                query &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
                query &= "VALUES (0, '" & ValorDataPagamento.ToSqlDate & "', 'FCREQMATE', " & ValorNumLancamento & ", '" & DescDoc & "', '" & ContaPOC01 & "', 0, " & Replace(Valor, ",", ".") & ", "
                query &= "GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "', 1, 2017, NULL, " & ValorFK_FolhaCofre & ", 0, "
                query &= PK_RequisicaoFundos & ", 0, 0, 0, 0, 0, 0, "
                query &= "0, 0, 0, 0, 0, 0, "
                query &= "0, 0, 0, 0, 0, 0) "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

                ' The second entry debits ContaPOC02 with the same Valor, so the two inserted
                ' lines balance each other.
                query = "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, "
                query &= "ValorCredito, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                query &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                query &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                query &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
                query &= "VALUES (0, '" & ValorDataPagamento.ToSqlDate & "', 'FCREQMATE', " & ValorNumLancamento & ", '" & DescDoc & "', '" & ContaPOC02 & "', " & Replace(Valor, ",", ".") & ", 0, "
                query &= "GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "', 1, 2017, NULL, " & ValorFK_FolhaCofre & ", 0, "
                query &= PK_RequisicaoFundos & ", 0, 0, 0, 0, 0, 0, "
                query &= "0, 0, 0, 0, 0, 0, "
                query &= "0, 0, 0, 0, 0, 0) "
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the update's identifier, the same number that appears in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.246" 'Este numero pode ter 3 ou 4 digitos Exemplo "1.1.1.9" ou Exemplo "1.1.9"
    End Function

    ''' <summary>
    ''' Supplies IUpdateBD with a fixed timestamp for this update, built fresh on each read.
    ''' </summary>
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 30, 14, 50, 0)
        End Get
    End Property

    ''' <summary>
    ''' Hands the school key to the inherited MotherRun; this class's own steps live in ChildRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
