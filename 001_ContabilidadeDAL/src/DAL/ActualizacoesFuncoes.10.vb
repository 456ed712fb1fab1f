' Merges duplicate rows in several accounting tables, for one economic year, into a single kept
' row. Each merge picks a kept row, sums or recalculates its amounts, and switches the others off
' by negating their parent foreign key. The budget-expense routines also move the ledger lines
' from the duplicates to the kept row before recalculating its total from those lines. The two
' guide routines first pick the correct revenue record for a rubric and funding-source number,
' then merge detail lines per guide. Afterwards they pass the wrong rubrics to
' DesativaRegistoTabelaReceitasEstadoRub.
Imports i9.Services.Localizations
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports Inovar.ContabilidadeDAL.ClasseBusinessExtensions
Imports InovarRecorrenteDAL

Namespace DAL
Partial Public Class ActualizacoesFuncoes


    ''' <summary>
    ''' Merges budget-value rows that share a budget and this classification in the given year,
    ''' keeping the first row of each group. Exits when the classification is 0 or the year's ledger
    ''' table does not exist. The ledger table must exist because its lines are repointed to the
    ''' kept row and later summed.
    ''' </summary>
    Public Shared Sub AgrupaClassificacaoIguaisOrcamentoDespesa(anoEconomico As Integer, fkClassificacao As Integer, utilizadorLog As String)
        If fkClassificacao = 0 Then
            Exit Sub
        End If

        ' Escaped once and reused in every UPDATE below as the modifiedby value.
        Dim user = utilizadorLog.EscapeToSql
        Dim tabelaLanc = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        If Not AtualizacaoHelper.VerificaExisteTabela(tabelaLanc._NomeTabela) Then
            Exit Sub
        End If

        ' Finds only the budget groups where this classification appears more than once; pessoal
        ' is part of the grouping, so it can be passed on to pick the total routine.
        Dim strSQL = "SELECT fk_orcamento, FK_ClassificacaoEconomica, pessoal from e_orcamentoValores INNER JOIN E_Orcamento ON pk_orcamento=fk_orcamento WHERE anoEconomico = {0} And FK_ClassificacaoEconomica = {1} GROUP BY fk_orcamento, FK_ClassificacaoEconomica, pessoal HAVING COUNT(FK_ClassificacaoEconomica) > 1 ORDER BY fk_orcamento, fk_classificacaoEconomica"
        strSQL = strSQL.FormatWith(anoEconomico, fkClassificacao)
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub 'não existe para esta classificação

        For Each row As DataRow In dt.Rows
            Dim fkOrcamento = row.Try("fk_orcamento", 0)
            If fkOrcamento = 0 Then Continue For
            Dim isPessoal = row.Try(Of Boolean)("pessoal", False)

            ' Reloads every value row of the group; unlike the first query this one has no year or
            ' pessoal filter, only classification and budget.
            strSQL = "SELECT pk_orcamentoValor from e_orcamentoValores WHERE FK_ClassificacaoEconomica = {0} AND fk_orcamento={1}"
            strSQL = strSQL.FormatWith(fkClassificacao, fkOrcamento)
            Dim dtValores = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            ' With zero or one row there is nothing to merge, for example when an earlier run has
            ' already negated the other rows.
            If dtValores.Rows.Count = 0 OrElse dtValores.Rows.Count = 1 Then
                Continue For
            End If
            ' The first returned row becomes the kept master; every other row of the group is
            ' merged into it.
            Dim pkOrcamentoValor = dtValores.Rows(0).Try("pk_orcamentoValor", 0)
            If pkOrcamentoValor = 0 Then
                Continue For
            End If

            ' Each row other than the master is handled in two steps: its ledger lines move to the
            ' master, then the row itself is detached.
            For Each rowValor As DataRow In dtValores.Rows
                Dim pkOrcamentoValorDuplicado = rowValor.Try("pk_orcamentoValor", 0)
                If pkOrcamentoValorDuplicado = 0 OrElse pkOrcamentoValorDuplicado = pkOrcamentoValor Then Continue For

                'actualizar lancamentosPoc duplicados
                strSQL = "UPDATE " & tabelaLanc._NomeTabela & " SET fk_orcamentoDespesaValor={0}, modifiedon=GETDATE(), modifiedby='{1}' WHERE fk_orcamentoDespesaValor>0 AND fk_orcamentoDespesaValor={2}"
                ' Ledger lines that point at the duplicate now point at the master, so the later
                ' SUM over fk_orcamentoDespesaValor=master includes them.
                strSQL = strSQL.FormatWith(pkOrcamentoValor, user, pkOrcamentoValorDuplicado)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

                'inactivar o orcamentoValor
                strSQL = "UPDATE E_OrcamentoValores SET fk_orcamento=-ABS(fk_orcamento), modifiedon=GETDATE(), modifiedby='{0}' WHERE pk_orcamentoValor={1}"
                ' Negating fk_orcamento detaches the row from its budget, so the lookup above
                ' (fk_orcamento equal to a positive key) no longer finds it; ABS keeps an already
                ' negative value negative if the statement runs again.
                strSQL = strSQL.FormatWith(user, pkOrcamentoValorDuplicado)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            Next


            'corrigir totais do orcamento valor master (necessariamente depois de actualizar lancs).
            If isPessoal Then
                ' Runs once per group, after all its duplicates are moved, with the raw user name
                ' because the called routines escape it themselves.
                AtualizaTotalOrcamentamentadoDespesaPessoal(tabelaLanc._NomeTabela, pkOrcamentoValor, utilizadorLog)
            Else
                AtualizaTotalOrcamentamentadoDespesa(tabelaLanc._NomeTabela, pkOrcamentoValor, utilizadorLog)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the budget value's Valor to the net ledger movement (debit minus credit) on accounts
    ''' starting with 022 that are linked to it. A key of 0 is ignored.
    ''' </summary>
    Public Shared Sub AtualizaTotalOrcamentamentadoDespesa(tabelaLanc As String, pkOrcamentoValor As Integer, utilizadorLog As String)
        If pkOrcamentoValor = 0 Then
            Exit Sub
        End If
        ' Over no matching lines SUM still returns one row holding NULL; the value is then read
        ' through Try with 0.0 as its fallback.
        Dim strSQL = "SELECT SUM(valorDebito-valorCredito) as total FROM " & tabelaLanc & " WHERE fk_orcamentoDespesaValor=" & pkOrcamentoValor & " AND LEFT(contapoc,3)='022' "
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            Dim total = dt.Rows(0).Try("total", 0.0)
            ' Rounded to two decimals before it is written, so the stored total matches currency
            ' precision.
            total = UtilService.Arredonda(total, 2)

            strSQL = "UPDATE E_OrcamentoValores SET Valor={0}, modifiedon=GETDATE(), modifiedby='{1}' WHERE pk_orcamentoValor={2}"
            ' The number is formatted with the current culture, so a comma decimal separator is
            ' swapped for a dot for SQL, e.g. 1234,5 becomes 1234.5.
            Dim strVal = total.ToString.Replace(",", ".")
            strSQL = strSQL.FormatWith(strVal, utilizadorLog.EscapeToSql, pkOrcamentoValor)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If
    End Sub

    ''' <summary>
    ''' Runs the budget-value merge for every classification that is duplicated inside some
    ''' personnel budget in the year.
    ''' </summary>
    Public Shared Sub AgrupaClassificacaoIguaisOrcamentoDespesaPessoal(anoEconomico As Integer, utilizadorLog As String)
        ' The HAVING clause keeps only classifications that occur more than once within the same
        ' budget.
        Dim strSQL = "SELECT fk_orcamento, FK_ClassificacaoEconomica from e_orcamentoValores INNER JOIN E_Orcamento ON pk_orcamento=fk_orcamento WHERE anoEconomico = {0} And Pessoal = 1 GROUP BY fk_orcamento, FK_ClassificacaoEconomica HAVING COUNT(FK_ClassificacaoEconomica) > 1"
        strSQL = strSQL.FormatWith(anoEconomico)
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub 'não existe para esta classificação

        'agrupar por código de classificação (pessoal)
        Dim dicGrupos As New HashSet(Of Integer)
        For Each row As DataRow In dt.Rows
            Dim code = row.Try("FK_ClassificacaoEconomica", 0)
            ' Negative codes are skipped; a code of 0 still reaches the merge routine, which exits
            ' on it.
            If code < 0 Then Continue For
            dicGrupos.Add(code)
        Next
        For Each pkClE In dicGrupos
            ' The called routine does not filter by pessoal, so it also merges non-personnel
            ' budgets that duplicate the same classification.
            AgrupaClassificacaoIguaisOrcamentoDespesa(anoEconomico, pkClE, utilizadorLog)
        Next
    End Sub


    ''' <summary>
    ''' Merges fund-request rubric rows that share request, classification, activity and funding
    ''' source, keeping the first row. Valor and Saldo are summed into it, and the other rows are
    ''' detached by negating their request key.
    ''' </summary>
    Public Shared Sub AgrupaClassificacaoIguaisRequisicaoFundos(anoEconomico As Integer, fkClassificacao As Integer, utilizadorLog As String)
        If fkClassificacao = 0 Then
            Exit Sub
        End If
        ' Activity and funding source must be positive, so rubric rows without them are never
        ' grouped or merged.
        Dim strSQL = "SELECT fk_requisicaoFundos, Fk_ClEconomica, fk_atividade, rub.FK_FonteFinanciamento FROM m_requisicaoFundosRubricas rub INNER JOIN m_requisicaoFundos ON pk_requisicaoFundos=rub.fk_requisicaoFundos WHERE anoEconomico = {0} AND Fk_ClEconomica = {1} AND Fk_Atividade > 0 AND rub.FK_FonteFinanciamento > 0 GROUP BY fk_requisicaoFundos, Fk_ClEconomica, fk_atividade, rub.FK_FonteFinanciamento HAVING COUNT(Fk_ClEconomica) > 1 ORDER BY fk_requisicaoFundos, Fk_ClEconomica"
        strSQL = strSQL.FormatWith(anoEconomico, fkClassificacao)
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub 'não existe para esta classificação

        ' Each group row is skipped if any of its three keys reads as 0.
        For Each row As DataRow In dt.Rows
            Dim fkRequisicaoFundos = row.Try("fk_requisicaoFundos", 0)
            If fkRequisicaoFundos = 0 Then Continue For

            Dim fkAtividade = row.Try("fk_atividade", 0)
            If fkAtividade = 0 Then Continue For

            Dim fkFF = row.Try("FK_FonteFinanciamento", 0)
            If fkFF = 0 Then Continue For

            ' Reloads all rows of the group with the same five filters the grouping used, so the
            ' totals cover the whole group.
            strSQL = "SELECT PK_RequisicaoFundosRubrica, Valor, Saldo FROM m_requisicaoFundosRubricas rub INNER JOIN m_requisicaoFundos ON pk_requisicaoFundos=rub.fk_requisicaoFundos WHERE anoEconomico={0} AND fk_requisicaoFundos={1} AND Fk_ClEconomica={2} AND Fk_Atividade={3} AND rub.FK_FonteFinanciamento={4} "
            strSQL = strSQL.FormatWith(anoEconomico, fkRequisicaoFundos, fkClassificacao, fkAtividade, fkFF)
            Dim dtRub = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            ' A group with a single row needs no merge, e.g. after a previous run already negated
            ' the others.
            If dtRub.Rows.Count = 0 OrElse dtRub.Rows.Count = 1 Then
                Continue For
            End If
            Dim pkRequisicaoFundosRubrica = dtRub.Rows(0).Try("PK_RequisicaoFundosRubrica", 0)
            If pkRequisicaoFundosRubrica = 0 Then
                Continue For
            End If

            'calcular totais
            Dim acuTotal = 0.0
            For Each rowTotal As DataRow In dtRub.Rows
                acuTotal += rowTotal.Try(Of Double)("Valor", 0.0)
            Next
            acuTotal = UtilService.Arredonda(acuTotal, 2)
            Dim acuTotalSaldo = 0.0
            For Each rowTotal As DataRow In dtRub.Rows
                acuTotalSaldo += rowTotal.Try(Of Double)("Saldo", 0.0)
            Next
            acuTotalSaldo = UtilService.Arredonda(acuTotalSaldo, 2)

            ' All rows except the master are detached; their amounts are already counted in the
            ' totals above.
            For Each rowRubrica As DataRow In dtRub.Rows
                Dim pkRequisicaoFundosRubricaDuplicado = rowRubrica.Try("PK_RequisicaoFundosRubrica", 0)
                If pkRequisicaoFundosRubricaDuplicado = 0 OrElse pkRequisicaoFundosRubricaDuplicado = pkRequisicaoFundosRubrica Then Continue For

                'inactivar a rubrica
                strSQL = "UPDATE m_requisicaoFundosRubricas SET fk_requisicaoFundos=-ABS(fk_requisicaoFundos), modifiedon=GETDATE(), modifiedby='{0}' WHERE PK_RequisicaoFundosRubrica={1}"
                ' Quotes in the user name are doubled so it can sit inside the SQL string literal.
                strSQL = strSQL.FormatWith(Replace(utilizadorLog, "'", "''"), pkRequisicaoFundosRubricaDuplicado)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            Next


            'corrigir totais da rubrica master
            Dim strVal = acuTotal.ToString.Replace(",", ".")
            ' Both totals are written with a dot decimal separator whatever the current culture.
            Dim strVal2 = acuTotalSaldo.ToString.Replace(",", ".")
            ' The master row receives the group's summed Valor and Saldo, replacing its own
            ' values.
            strSQL = "UPDATE m_requisicaoFundosRubricas SET Valor={0}, Saldo={1}, modifiedon=GETDATE(), modifiedby='{2}' WHERE PK_RequisicaoFundosRubrica={3}"
            strSQL = strSQL.FormatWith(strVal, strVal2, Replace(utilizadorLog, "'", "''"), pkRequisicaoFundosRubrica)
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        Next

    End Sub

    ''' <summary>
    ''' Repoints detail lines of the revenue guides (G_GuiaCompRec) for the year and funding-source
    ''' number to the revenue record of the correct rubric. Where a guide has several lines among
    ''' the correct and wrong rubrics, they are merged into one. Does nothing when the correct
    ''' rubric has no revenue record for that year and funding number.
    ''' </summary>
    Public Shared Sub CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(anoEconomico As Integer, ff As Integer, rubricaCorreta As String, lstRubErradas As List(Of String), utilizadorLog As String)

        Dim user = utilizadorLog.EscapeToSql
        'obter pk da receitaEstado a partir da rubrica correta!
        Dim strSql = "SELECT pk_ReceitaEstado " &
 "FROM d_receitasEstado re " &
 "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.fk_fontefinanciamento " & ' proceder só se a rubrica correspondente estiver em uso!
 "WHERE re.AnoEconomico=" & anoEconomico & " " &
 "AND re.rubrica='" & Replace(rubricaCorreta, "'", "''") & "' " &
 "AND numFonteFinanciamento=" & ff

        ' Only the first matching revenue record is used when several match.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim pkReceitaEstado = dt.Rows(0).Try("pk_ReceitaEstado", 0)

        '116014	6031	4	Receita Acumulada-Acções de Médio e Longo P
        'rubrica sCual 042033, fk_receitaEstado deve ser utilizado entre S e C
        ' ou agrupar por text (rubrica, numFF, ano) então mudar fk_receitaEstado.

        'obter tb valores das RubricasOrcamental para saber que rubrica utilizar em vez de FkRubricaSaldoIni
        Dim pkRubricaOrcamental = 0
        ' The budget rubric linked to the correct revenue record is written to FkRubricaSaldoIni
        ' of the technical documents; it stays 0 when none exists, and those updates are then
        ' skipped.
        strSql = "SELECT PK_RubricaOrcamental FROM d_rubricasOrcamentais WHERE anoEconomico=" & anoEconomico & " AND fk_receitaEstado=" & pkReceitaEstado
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            pkRubricaOrcamental = dt.Rows(0).Try("PK_RubricaOrcamental", 0)
        End If

        '---------------------------------------------------------------
        'fazer lista do grupo de rubricas todas (correta + incorrectas) e obter regsitos da tabela! 
        Dim lstTodasRub As New List(Of String)
        ' The correct rubric leads the list and Distinct removes repeats, so a wrong-rubric list
        ' that also contains the correct one does no harm.
        lstTodasRub.Add(rubricaCorreta)
        lstTodasRub.AddRange(lstRubErradas)
        lstTodasRub = lstTodasRub.Distinct.ToList

        'Opção: Tratar aqui doc técnico total
        strSql = "SELECT pk_guiaCompRecDesc,fk_guiaCompRec,gd.Valor,gd.Saldo,rubrica,pk_receitaEstado " &
 "FROM G_GuiaCompRecDescriminada gd " &
 "INNER JOIN G_GuiaCompRec g ON g.pk_guiaCompRec=gd.fk_guiaCompRec " &
 "INNER JOIN d_receitasEstado ON pk_receitaEstado=fk_receitaEstado " &
 "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=g.fk_fontefinanciamento " & ' proceder só se a rubrica correspondente estiver em uso!
 "WHERE g.AnoEconomico=" & anoEconomico & " " &
 "AND rubrica IN " & UtilService.BuildIN(lstTodasRub) & " " &
 "AND numFonteFinanciamento=" & ff & " "
        ' Loads every detail line of the year's guides whose rubric is in the group and whose
        ' guide's funding source has the given number. An empty result skips the loop, but the
        ' wrong rubrics are still passed on at the end.
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        'UNIQ guiaComp
        Dim lstGuias = dt.ColumnAsList(Of Integer)("fk_guiaCompRec").Distinct.ToList
        ' Each guide is handled once, with all its matching lines taken from the loaded table by
        ' Select.
        For Each fkGuiaCompRec In lstGuias
            Dim rows = dt.Select("fk_guiaCompRec=" & fkGuiaCompRec)


            '1 registo válido com RubCorrecta
            If rows IsNot Nothing AndAlso rows.Count = 1 Then
                ' A single line already on the correct revenue record is left unchanged.
                Dim pkReceitaEstadoCorrente = rows(0).Try("pk_receitaEstado", 0)
                If pkReceitaEstadoCorrente = pkReceitaEstado Then
                    Continue For
                End If
                'Corrige registo com rubrica errada
                Dim pkGuiaCompRecDesc = rows(0).Try("pk_guiaCompRecDesc", 0)
                ' A single line on a wrong rubric only gets its revenue record changed; its
                ' amounts stay as they are.
                strSql = "UPDATE G_GuiaCompRecDescriminada SET fk_receitaEstado={0}, modifiedon=getdate(), modifiedby='{1}' WHERE pk_guiaCompRecDesc={2}"
                strSql = strSql.FormatWith(pkReceitaEstado, user, pkGuiaCompRecDesc)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

                'Docs tecnicos
                If pkRubricaOrcamental > 0 Then
                    ' The funding number is compared as a quoted string in the FF column of the
                    ' technical documents.
                    strSql = "UPDATE g_guiacomprecdescriminada_docs SET FkRubricaSaldoIni={0}, modifiedon=getdate(), modifiedby='{1}' WHERE  fk_guiaCompRecDesc={2} and FF='" & ff & "'"
                    strSql = strSql.FormatWith(pkRubricaOrcamental, user, pkGuiaCompRecDesc)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                End If


                'Agrupar Registos, com rubrica errada
            ElseIf rows IsNot Nothing AndAlso rows.Count >= 2 Then
                ' Example: line A on a wrong rubric (Valor 100, Saldo 40) and line B on the
                ' correct one (Valor 30, Saldo 30) give B with Valor 130, Saldo 70, and A is
                ' detached.
                Dim sumSaldos = 0.0
                Dim sumValor = 0.0
                Dim pkGuiaCompRecDescRecessario = 0
                Dim lstPksRemover As New List(Of Integer) '≠ Rubr correcta e ≠pk de valores somados.
                For Each rW In rows
                    Dim pkGuiaCompRecDescCorrente = rW.Try("pk_guiaCompRecDesc", 0)
                    Dim pkReceitaEstadoCorrente = rW.Try("pk_receitaEstado", 0)
                    ' The first line already on the correct revenue record is kept; every line's
                    ' amounts are summed, including the kept one.
                    If pkGuiaCompRecDescRecessario = 0 AndAlso pkReceitaEstadoCorrente = pkReceitaEstado Then pkGuiaCompRecDescRecessario = pkGuiaCompRecDescCorrente

                    sumSaldos += rW.Try(Of Double)("Saldo", 0.0)
                    sumValor += rW.Try(Of Double)("Valor", 0.0)
                    lstPksRemover.Add(pkGuiaCompRecDescCorrente)
                Next
                ' When no line has the correct record, the first line is kept and is repointed
                ' below.
                If pkGuiaCompRecDescRecessario = 0 Then pkGuiaCompRecDescRecessario = rows(0).Try("pk_guiaCompRecDesc", 0)
                ' List.Remove drops only the first occurrence of the kept key.
                lstPksRemover.Remove(pkGuiaCompRecDescRecessario)
                ' If nothing remains to detach, the guide is skipped without writing the sums.
                If lstPksRemover.Count = 0 Then
                    Continue For
                End If

                ' The sums are rounded to two decimals and formatted with a dot separator before
                ' they go into SQL.
                sumSaldos = UtilService.Arredonda(sumSaldos, 2)
                sumValor = UtilService.Arredonda(sumValor, 2)
                Dim strSaldos = sumSaldos.ToString.Replace(",", ".")
                Dim strValor = sumValor.ToString.Replace(",", ".")

                'Corrigir outros registos que rubrica errada (inactivar receitaEstado) = para agrupamento. 
                For Each pkGuiaCompRecDescCrr In lstPksRemover
                    ' Guards the kept line in case its key occurs in the list more than once.
                    If pkGuiaCompRecDescCrr = pkGuiaCompRecDescRecessario Then Continue For

                    ' Negating the guide key detaches the merged line from its guide, the same way
                    ' the other merges do.
                    strSql = "UPDATE G_GuiaCompRecDescriminada SET fk_guiaCompRec=-ABS(fk_guiaCompRec), modifiedon=getdate(), modifiedby='{0}' WHERE pk_guiaCompRecDesc={1}"
                    strSql = strSql.FormatWith(user, pkGuiaCompRecDescCrr)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Next

                'corrigir (agrupar) valor e saldo. corrigir receitaEstado (independentemente da opcao agrupar)
                strSql = "UPDATE G_GuiaCompRecDescriminada SET Valor={0}, Saldo={1}, fk_receitaEstado={2}, modifiedon=getdate(), modifiedby='{3}' WHERE pk_guiaCompRecDesc={4}"
                ' Sets the kept line's amounts and revenue record in one statement, after the
                ' others have been detached.
                strSql = strSql.FormatWith(strValor, strSaldos, pkReceitaEstado, user, pkGuiaCompRecDescRecessario)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

                'Docs tecnicos
                If pkRubricaOrcamental > 0 Then
                    ' The technical documents of the kept line are repointed to the budget rubric,
                    ' as in the single-line branch.
                    strSql = "UPDATE g_guiacomprecdescriminada_docs SET FkRubricaSaldoIni={0}, modifiedon=getdate(), modifiedby='{1}' WHERE  fk_guiaCompRecDesc={2} and FF='" & ff & "'"
                    strSql = strSql.FormatWith(pkRubricaOrcamental, user, pkGuiaCompRecDescRecessario)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                End If
            End If
        Next

        'Corrigir rubrica orcamental (inactivar a que não tem relação com o acumulado)
        DesativaRegistoTabelaReceitasEstadoRub(anoEconomico, ff, lstRubErradas, utilizadorLog)

    End Sub

    ''' <summary>
    ''' Works like the routine above but for receipt guides (G_GuiaReceita): the funding source is
    ''' matched on its number column, and no budget rubric or technical documents are involved.
    ''' Lines of each guide are repointed to the correct revenue record or merged into one, and the
    ''' wrong rubrics are passed on at the end.
    ''' </summary>
    Public Shared Sub CorrigeGuiasReceitaRubricasInvalidasAgrupa(anoEconomico As Integer, ff As Integer, rubricaCorreta As String, lstRubErradas As List(Of String), utilizadorLog As String)

        Dim user = utilizadorLog.EscapeToSql
        'obter pk da receitaEstado a partir da rubrica correta!
        Dim strSql = "SELECT pk_ReceitaEstado " &
 "FROM d_receitasEstado re " &
 "INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=re.fk_fontefinanciamento " & ' proceder só se a rubrica correspondente estiver em uso!
 "WHERE re.AnoEconomico=" & anoEconomico & " " &
 "AND re.rubrica='" & Replace(rubricaCorreta, "'", "''") & "' " &
 "AND numFonteFinanciamento=" & ff

        ' Stops when the correct rubric has no revenue record for this year and funding number;
        ' only the first record is used.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Exit Sub
        Dim pkReceitaEstado = dt.Rows(0).Try("pk_ReceitaEstado", 0)

        '---------------------------------------------------------------
        'fazer lista do grupo de rubricas todas (correta + incorrectas) e obter regsitos da tabela! 
        Dim lstTodasRub As New List(Of String)
        ' The rubric group is the correct rubric plus the wrong ones, with duplicates removed by
        ' Distinct.
        lstTodasRub.Add(rubricaCorreta)
        lstTodasRub.AddRange(lstRubErradas)
        lstTodasRub = lstTodasRub.Distinct.ToList

        'Opção: Tratar aqui doc técnico total
        strSql = "SELECT pk_guiaReceitaDiscriminada,fk_guiaReceita,gd.Valor,gd.Saldo,rubrica,pk_receitaEstado " &
 "FROM G_GuiaReceitaDiscriminada gd " &
 "INNER JOIN G_GuiaReceita g ON g.pk_guiaReceita=gd.fk_guiaReceita " &
 "INNER JOIN d_receitasEstado ON pk_receitaEstado=fk_receitaEstado " &
 "WHERE g.AnoEconomico=" & anoEconomico & " " &
 "AND rubrica IN " & UtilService.BuildIN(lstTodasRub) & " " &
 "AND FonteFinanciamento=" & ff & " "
        ' Filters directly on the FonteFinanciamento number column instead of joining the
        ' funding-source table.
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        'UNIQ guiaComp
        Dim lstGuias = dt.ColumnAsList(Of Integer)("fk_guiaReceita").Distinct.ToList
        ' One pass per receipt guide, selecting that guide's lines from the loaded table.
        For Each fkGuiaCompRec In lstGuias
            Dim rows = dt.Select("fk_guiaReceita=" & fkGuiaCompRec)


            '1 registo válido com RubCorrecta
            If rows IsNot Nothing AndAlso rows.Count = 1 Then
                ' A lone line already on the correct revenue record needs no change.
                Dim pkReceitaEstadoCorrente = rows(0).Try("pk_receitaEstado", 0)
                If pkReceitaEstadoCorrente = pkReceitaEstado Then
                    Continue For
                End If
                'Corrige registo com rubrica errada
                Dim pkGuiaCompRecDesc = rows(0).Try("pk_guiaReceitaDiscriminada", 0)
                ' A lone line on a wrong rubric is only repointed; its amounts are not touched.
                strSql = "UPDATE G_GuiaReceitaDiscriminada SET fk_receitaEstado={0}, modifiedon=getdate(), modifiedby='{1}' WHERE pk_guiaReceitaDiscriminada={2}"
                strSql = strSql.FormatWith(pkReceitaEstado, user, pkGuiaCompRecDesc)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)


                'Agrupar Registos, com rubrica errada
            ElseIf rows IsNot Nothing AndAlso rows.Count >= 2 Then
                Dim sumSaldos = 0.0
                Dim sumValor = 0.0
                Dim pkGuiaCompRecDescRecessario = 0
                Dim lstPksRemover As New List(Of Integer) '≠ Rubr correcta e ≠pk de valores somados.
                For Each rW In rows
                    Dim pkGuiaCompRecDescCorrente = rW.Try("pk_guiaReceitaDiscriminada", 0)
                    Dim pkReceitaEstadoCorrente = rW.Try("pk_receitaEstado", 0)
                    ' The first line on the correct record is kept; otherwise the first line of
                    ' the guide is kept and repointed below.
                    If pkGuiaCompRecDescRecessario = 0 AndAlso pkReceitaEstadoCorrente = pkReceitaEstado Then pkGuiaCompRecDescRecessario = pkGuiaCompRecDescCorrente

                    sumSaldos += rW.Try(Of Double)("Saldo", 0.0)
                    sumValor += rW.Try(Of Double)("Valor", 0.0)
                    lstPksRemover.Add(pkGuiaCompRecDescCorrente)
                Next
                ' List.Remove drops one occurrence of the kept key; the loop below also skips it
                ' by value.
                If pkGuiaCompRecDescRecessario = 0 Then pkGuiaCompRecDescRecessario = rows(0).Try("pk_guiaReceitaDiscriminada", 0)
                lstPksRemover.Remove(pkGuiaCompRecDescRecessario)
                If lstPksRemover.Count = 0 Then
                    Continue For
                End If

                sumSaldos = UtilService.Arredonda(sumSaldos, 2)
                sumValor = UtilService.Arredonda(sumValor, 2)
                Dim strSaldos = sumSaldos.ToString.Replace(",", ".")
                Dim strValor = sumValor.ToString.Replace(",", ".")

                'Corrigir outros registos que rubrica errada (inactivar receitaEstado) = para agrupamento. 
                For Each pkGuiaCompRecDescCrr In lstPksRemover
                    If pkGuiaCompRecDescCrr = pkGuiaCompRecDescRecessario Then Continue For

                    ' The other lines are detached by negating their guide key; ABS keeps the
                    ' value negative if this runs again.
                    strSql = "UPDATE G_GuiaReceitaDiscriminada SET fk_guiaReceita=-ABS(fk_guiaReceita), modifiedon=getdate(), modifiedby='{0}' WHERE pk_guiaReceitaDiscriminada={1}"
                    strSql = strSql.FormatWith(user, pkGuiaCompRecDescCrr)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Next

                'corrigir (agrupar) valor e saldo. corrigir receitaEstado (independentemente da opcao agrupar)
                strSql = "UPDATE G_GuiaReceitaDiscriminada SET Valor={0}, Saldo={1}, fk_receitaEstado={2}, modifiedon=getdate(), modifiedby='{3}' WHERE pk_guiaReceitaDiscriminada={4}"
                ' The kept line gets the rounded totals and the correct revenue record in one
                ' update.
                strSql = strSql.FormatWith(strValor, strSaldos, pkReceitaEstado, user, pkGuiaCompRecDescRecessario)
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
            End If
        Next

        'Corrigir rubrica orcamental (inactivar a que não tem relação com o acumulado)
        DesativaRegistoTabelaReceitasEstadoRub(anoEconomico, ff, lstRubErradas, utilizadorLog)

    End Sub


End Class
End Namespace
