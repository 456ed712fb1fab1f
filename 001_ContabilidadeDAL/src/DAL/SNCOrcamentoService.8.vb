' Works out how much of a folio's expense budget is still free for new commitments, saves a
' per-line redistribution of that budget together with its posting entries, and appends reversal
' entries to a list of postings. GetValorDisponivelParaCabimento_OrcDesp reads the year's POC
' posting table, whose name comes from UtilsSNCService. It adds up budget postings on accounts
' starting with '024' and needs-list postings on the '0251' account that MapeadorPOC_Oficial
' resolves, then nets the two totals. SaveDistribuicaoOrcamentoDespesa processes lines in order,
' validating each one before it is saved and logged. A validation failure throws and ends the
' loop, but lines handled before it have already been passed to SaveLinhaOrcamentoDespesa.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices

Namespace DAL
Partial Public Class SNCOrcamentoService


    ''' <summary>
    ''' The result is (budget credits − budget debits) − (needs credits − needs debits), with each
    ''' part rounded to 2 decimals. The budget part is one summed query filtered by school, year,
    ''' folio and classification. The needs part comes from accounting needs lists and, when UsaSase
    ''' is True, also from postings linked to needs lists held in the second database.
    ''' </summary>
    Public Function GetValorDisponivelParaCabimento_OrcDesp(ByVal FKEscola As Integer, ByVal Ano As Integer, ByVal FKClassif As Integer, ByVal FKFolio As Integer, UsaSase As Boolean) As Double

        ' These posting-type codes mark the budget postings: initial, reforço, anulação and the
        ' other ORCDESP origins that the first query adds up.
        Dim LCodigoTipoLancOrc As List(Of String) = {OrigemLancamento.ORCDESPINIC.NomeReduzido,
                                                     OrigemLancamento.ORCDESPREF.NomeReduzido,
                                                     OrigemLancamento.ORCDESPANUL.NomeReduzido,
                                                     OrigemLancamento.ORCDESPCRED.NomeReduzido,
                                                     OrigemLancamento.ORCDESPDOTCAT.NomeReduzido,
                                                     OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}.ToList

        ' These codes mark the postings for needs lists, their closing and RDFRELNEC. Both needs
        ' queries filter on them.
        Dim LCodigoTipoLancRecNec As List(Of String) = {OrigemLancamento.RELNEC.NomeReduzido,
                                                        OrigemLancamento.RELNECENCERR.NomeReduzido,
                                                        OrigemLancamento.RDFRELNEC.NomeReduzido}.ToList


        ' Each economic year has its own posting table, so every query builds its table and column
        ' prefixes from this object.
        Dim tablePOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        Dim objFolio = New DALContab.D_Folio(FKFolio)

        ' This stays empty before 2020. The suffix then contains only the folio type, for example
        ' "_A" instead of "_A_095".
        Dim fonteFinanciamento = ""

        If Ano >= 2020 Then
            Dim regFF = New DALContab.D_FonteFinanciamento(objFolio.FK_FonteFinanciamento)

            ' The two funding sources returned by FFService for this year are matched first and
            ' map to "_019". Any other source is mapped by the last three characters of its
            ' number.
            Select Case regFF.NumFonteFinanciamento
                Case FFService.GetFF_119(Ano, ""), FFService.GetFF_113(Ano, "")
                    fonteFinanciamento = "_019"
                Case Else
                    ' Example: a number ending in "096" gives "_096". A number with none of the
                    ' listed endings falls through to "_017".
                    If regFF.NumFonteFinanciamento.EndsWith("019") Then
                        fonteFinanciamento = "_019"
                    ElseIf regFF.NumFonteFinanciamento.EndsWith("095") Then
                        fonteFinanciamento = "_095"
                    ElseIf regFF.NumFonteFinanciamento.EndsWith("096") Then
                        fonteFinanciamento = "_096"
                    ElseIf regFF.NumFonteFinanciamento.EndsWith("102") Then
                        fonteFinanciamento = "_102"
                    Else
                        fonteFinanciamento = "_017"
                    End If
            End Select
        End If

        ' By default only the given classification is used. From 2023 on, it is replaced by the
        ' related classification keys that ClassificacaoEconomicaService returns, but only when
        ' that list is not empty.
        Dim LFKClassif As List(Of Integer) = {FKClassif}.ToList

        If Ano >= 2023 Then
            Dim ctrlClassif = New ClassificacaoEconomicaService
            Dim LFK As List(Of Integer) = ctrlClassif.GetListaPkClassifRelacionadoAno_AnoAA(Ano, FKClassif)

            If LFK.Count > 0 Then
                LFKClassif = LFK
            End If
        End If

        ' The IN list is built once and reused in every query, so all queries cover the same set
        ' of classifications.
        Dim CodEconFormatado As String = UtilService.BuildIN(LFKClassif, "")
        '########################
        '### CALCULA CABIMENTOS 0251
        '########################

        Dim strSql As String
        ' Budget postings reach the folio only through E_OrcamentoValores → E_Orcamento. That is
        ' why both joins are needed to filter on Fk_Folio and on the classification.
        strSql = "SELECT SUM(" & tablePOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & tablePOC._NomeTabelaPCampos & "ValorCredito) AS C "
        strSql &= "FROM " & tablePOC._NomeTabela & " INNER JOIN "
        strSql &= ContabilidadeDAL.DALContab.Tables.E_OrcamentoValores & " ON " & tablePOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor = " & E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & " INNER JOIN "
        strSql &= ContabilidadeDAL.DALContab.Tables.E_Orcamento & " ON " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " "
        strSql &= "WHERE (" & tablePOC._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & tablePOC._NomeTabelaPCampos & "AnoEconomico = @Ano) AND "
        strSql &= "(" & tablePOC._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LCodigoTipoLancOrc) & ") AND (LEFT(" & tablePOC._NomeTabelaPCampos & "ContaPOC, 3) = '024') "
        strSql &= "AND (" & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " IN " & CodEconFormatado & ") AND (" & E_Orcamento.Fk_FolioColumn.QualifiedName & " = @FKFolio) "


        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FKFolio", FKFolio))

        Dim CabimentosOrcamento As Double = 0
        Dim DevolucoesOrcamento As Double = 0

        ' SUM over no rows returns a single NULL row. Try falls back to 0.0, so an empty result
        ' counts as zero.
        If dt.Rows.Count <> 0 Then
            CabimentosOrcamento = dt.Rows(0).Try("D", 0.0)
            DevolucoesOrcamento = dt.Rows(0).Try("C", 0.0)
        End If

        Dim objFolioService = New FolioService
        Dim folio = objFolioService.GetDadosFolio(FKFolio)


        ' The '0251' account is resolved from the folio's funding-source and activity
        ' descriptions. Its code is then used, with the dots removed, as a LIKE prefix.
        Dim regConta = MapeadorPOC_Oficial.GetContaPocOficial(Ano, FKClassif, "", folio.Descricao_FonteFinanciamento, folio.Descricao_Atividade, {"0251"}.ToList)

        Dim contaPoc0251 As String = Replace(regConta._CodigoConta, ".", "")
        If contaPoc0251 Is Nothing Then contaPoc0251 = ""

        '### OBTEM VALORES AFETOS A AQUISICOES (RELACOES DE NECESSIDADES)

        strSql = "SELECT " & tablePOC._NomeTabelaPCampos & "ValorDebito AS D, " & tablePOC._NomeTabelaPCampos & "ValorCredito AS C, " & tablePOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & tablePOC._NomeTabelaPCampos & "ContaPOC "
        strSql &= "FROM " & tablePOC._NomeTabela & "  INNER JOIN "
        strSql &= ContabilidadeDAL.DALContab.Tables.M_RelacaoNecessidades & " ON " & tablePOC._NomeTabelaPCampos & "FK_RelacaoNecessidade = " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " INNER JOIN "
        strSql &= ContabilidadeDAL.DALContab.Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " "
        strSql &= "WHERE (" & tablePOC._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & tablePOC._NomeTabelaPCampos & "AnoEconomico = @Ano) AND "
        strSql &= "(" & tablePOC._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LCodigoTipoLancRecNec) & ") AND (REPLACE(" & tablePOC._NomeTabelaPCampos & "ContaPOC, '.', '') LIKE @conta0251) "
        strSql &= "AND (" & M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " IN " & CodEconFormatado & ") AND (" & M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName & " = @FKFolio) "
        ' Grouping on the posting key and its amounts keeps one row per posting. This stops a
        ' posting from being counted once for each matching line in M_RelacaoNecessidadesValores.
        strSql &= "GROUP BY " & tablePOC._NomeTabelaPCampos & "ValorDebito, " & tablePOC._NomeTabelaPCampos & "ValorCredito, " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & tablePOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & tablePOC._NomeTabelaPCampos & "ContaPOC "

        ' The "%" suffix turns the account code into a prefix match. The SQL side also removes
        ' dots, so "0251.1" and "02511" compare the same.
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Conta0251", contaPoc0251 & "%"), SQL.Parameter("FKFolio", FKFolio))

        ' Example: TipoFolio "A" with fonteFinanciamento "_095" gives "_A_095". From 2019 on, only
        ' postings whose ContaPOC ends with this suffix are counted.
        Dim ContaPOCSuf As String = "_" & objFolio.TipoFolio & fonteFinanciamento

        Dim DebitosNEC As Double = 0
        Dim CreditosNEC As Double = 0
        For Each row As DataRow In dt.Rows
            ' Before 2019 every returned row is counted. From that year on, the suffix test above
            ' drops postings that belong to other folio types or funding sources.
            If Ano < 2019 OrElse (Ano >= 2019 AndAlso row.Try("ContaPOC", "").EndsWith(ContaPOCSuf)) Then

                DebitosNEC += row.Try("D", 0.0)
                CreditosNEC += row.Try("C", 0.0)
            End If
        Next

        '### OBTEM VALORES AFETOS A ACORDOS DE COMPARTICIPAÇÃO
        If UsaSase = True Then
            ' This query runs on the second connection and only collects the keys of matching
            ' needs lists. The amounts are then read from the accounting posting table through
            ' FK_RelacaoNecessidadeSASE.
            strSql = "SELECT " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " "
            strSql &= "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidade & " "
            strSql &= "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @FKEscola) AND (" & InovarDal.DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @Ano) AND "
            strSql &= "(" & InovarDal.DALSASE.RelacaoNecessidade.Fk_ClEconomicaColumn.QualifiedName & " IN " & CodEconFormatado & ") AND (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_FolioColumn.QualifiedName & " = @FKFolio) "

            dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FKFolio", FKFolio))
            ' Distinct removes repeated keys before they go into the IN list. When the list is
            ' empty, the posting query is skipped completely.
            Dim lPKRelNec As List(Of Integer) = dt.Distinct("Pk_RelacaoNecessidade").ToList

            If lPKRelNec.Count > 0 Then
                strSql = "SELECT SUM(" & tablePOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & tablePOC._NomeTabelaPCampos & "ValorCredito) AS C, " & tablePOC._NomeTabelaPCampos & "ContaPOC "
                strSql &= "FROM " & tablePOC._NomeTabela & " "
                strSql &= "WHERE (" & tablePOC._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & tablePOC._NomeTabelaPCampos & "AnoEconomico = @Ano) AND "
                strSql &= "(" & tablePOC._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LCodigoTipoLancRecNec) & ")  AND (REPLACE(" & tablePOC._NomeTabelaPCampos & "ContaPOC, '.', '') LIKE @Conta0251) "
                strSql &= "AND (" & tablePOC._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE IN " & UtilService.BuildIN(lPKRelNec, "") & ") "
                strSql &= "GROUP BY " & tablePOC._NomeTabelaPCampos & "ContaPOC "
                ' The results are grouped by ContaPOC, so the suffix filter below works per
                ' account. Matching totals are added to the same needs accumulators as the
                ' accounting needs lists.
                dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Conta0251", contaPoc0251 & "%"))

                For Each row As DataRow In dt.Rows
                    If Ano < 2019 OrElse (Ano >= 2019 AndAlso row.Try("ContaPOC", "").EndsWith(ContaPOCSuf)) Then
                        DebitosNEC += row.Try("D", 0.0)
                        CreditosNEC += row.Try("C", 0.0)
                    End If
                Next
            End If

        End If

        ' Example: budget debits 300 and credits 100 give −200 here.
        Dim CabimentosNaoAnulados = UtilService.Arredonda(DevolucoesOrcamento - CabimentosOrcamento, 2)
        ' Example: needs credits 50 and debits 20 give 30. Together with −200 above, the function
        ' returns −230.
        Dim DevolucoesNEC = UtilService.Arredonda(CreditosNEC - DebitosNEC, 2)

        Return UtilService.Arredonda(CabimentosNaoAnulados - DevolucoesNEC, 2)
    End Function


    ''' <summary>
    ''' Gravar a distribuição de Orçamento de Despesa (POR ANO)
    ''' </summary>
    Public Sub SaveDistribuicaoOrcamentoDespesa(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer,
                                                ByVal IDOrcamento As Integer,
                                                ByVal IDFF As Integer, ByVal NumFF As String,
                                                ByVal IDAtiv As Integer, ByVal NumAtiv As String,
                                                ByVal L As List(Of Tuple(Of DTOOrcamentoLinha, Double, Double)),
                                                ByVal DataMovimento As Date,
                                                ByVal UtilizadorLOG As String,
                                                ByVal PBar As MilaLia.Core.[Shared].ProgressReporter)


        '############# ENVIAR LANÇAMENTOS PARA A CONTABILIDADE ###########################

        Dim ctrlOrcamento = New OrcamentoService
        Dim ctrlUtil = New UtilService

        ' The range runs from 1 to Count+1 and Pos starts at 1, so each line moves the bar forward
        ' by one step.
        PBar.SetMinMaxProgressBar(1, L.Count + 1)


        Dim Pos As Integer = 1
        ' Item1 is the budget line, Item2 the reforço amount and Item3 the anulação amount. When
        ' both amounts are above 0, only the reforço branch runs.
        For Each Reg In L

            Dim row = Reg.Item1
            'row has a BIG problem. It isn't a cloned copy.

            Dim dto As DTOOrcamentoLinha = row.DeepClone
            Dim ReforcoOriginal As Double = Reg.Item2
            Dim AnulacaoOriginal As Double = Reg.Item3
            PBar.ReportProgress(Pos, "", "A gravar classificação económica '" & dto.Classificacao_Economica & "'")
            Pos = Pos + 1

            If ReforcoOriginal > 0 Then
                ' Entries with a key ≤ 0 have not been saved yet. Removing them before
                ' regenerating means a repeated save replaces them instead of adding duplicates,
                ' while saved entries are passed on unchanged.
                dto._RegistoPOCReforco.RemoveAll(Function(f) f._PKLancamentoConta <= 0)

                '### gerar registos POC para reforço
                dto._RegistoPOCReforco = CreateLancamentosPOCOrcamentoDespesaReforco_2018(IDEscola, AnoEconomico,
                                                                               DataMovimento.Date,
                                                                               ReforcoOriginal,
                                                                               IDFF, NumFF, IDAtiv, NumAtiv,
                                                                               dto.FK_ClassificacaoEconomica, dto.Classificacao_Economica,
                                                                               dto._RegistoPOCReforco)


            ElseIf AnulacaoOriginal > 0 Then
                '###### cria anulação orçamento
                dto._RegistoPOCAnulacao.RemoveAll(Function(f) f._PKLancamentoConta <= 0)

                '### gerar registos POC para anulação
                dto._RegistoPOCAnulacao = CreateLancamentosPOCOrcamentoDespesaAnulacao_2018(IDEscola, AnoEconomico,
                                                                                            DataMovimento.Date,
                                                                                            AnulacaoOriginal,
                                                                                            IDFF, NumFF, IDAtiv, NumAtiv,
                                                                                            dto.FK_ClassificacaoEconomica, dto.Classificacao_Economica,
                                                                                            dto._RegistoPOCAnulacao)


            End If

            ' Only new entries (key ≤ 0) are collected for account validation. Entries that are
            ' already saved are not checked again.
            Dim ContasPoc As New List(Of String)
            ContasPoc.AddRange(dto._RegistoPOCReforco.Where(Function(x) x._PKLancamentoConta <= 0).Select(Function(x) x._ContaPOC).ToList.Distinct.ToList)
            ContasPoc.AddRange(dto._RegistoPOCAnulacao.Where(Function(x) x._PKLancamentoConta <= 0).Select(Function(x) x._ContaPOC).ToList.Distinct.ToList)

            '######### VALIDAR CONTAS ##################
            Dim LContasErradas_das_Linhas As List(Of String) = New ValidacaoService().CheckContasPocValidas(AnoEconomico, ContasPoc)
            ' Any invalid account stops the whole distribution. The message starts with "##", and
            ' that prefix is used in every error thrown here.
            If LContasErradas_das_Linhas.Count > 0 Then
                Throw New Exception("##Contas Inválidas (" & dto.Classificacao_Economica & "): " & vbCrLf & String.Join(vbCrLf, LContasErradas_das_Linhas))
            End If


            ' The new budgeted value comes from the regenerated entries of the clone. It is
            ' compared against the line's existing commitments, both rounded to 2 decimals.
            Dim ValorOrcamentoDespesa_A_Gravar As Double = GetValorOrcamentoDespesaParaGravar_2018(dto, AnoEconomico)

            If ValorOrcamentoDespesa_A_Gravar < UtilService.Arredonda(dto._ValorPocCabimentos, 2) Then
                Throw New Exception("##O valor orçamentado não pode ser inferior aos cabimentos já efetuados (" & dto.Classificacao_Economica & ") ")
            End If

            ' The checks on the '021' and '024' account balances also run on the clone, after its
            ' entries have been regenerated. They therefore see the state the line would have once
            ' it is saved.
            Dim LResumoContasErradas = CheckSaldoConta021_ParaGravarOrcDesp(dto)

            If LResumoContasErradas.Count > 0 Then
                Throw New Exception("##Classificação " & dto.Classificacao_Economica & ": " & vbCrLf & String.Join(vbCrLf, LResumoContasErradas))
            End If

            Dim SaldoConta024 As Double = GetSaldoConta024_ParaGravarOrcDesp(dto)
            If SaldoConta024 < 0 Then
                Throw New Exception("##O orçamento disponivel (saldo conta '024') não pode ser menor do que zero (" & dto.Classificacao_Economica & ") ")
            End If

            ' Valor_Orcamentado is set only after every check has passed, right before the save
            ' and the log record.
            dto.Valor_Orcamentado = ValorOrcamentoDespesa_A_Gravar
            '######### GRAVAR LINHA ORÇAMENTO ################################
            ctrlOrcamento.SaveLinhaOrcamentoDespesa(IDEscola, AnoEconomico, IDOrcamento, dto, UtilizadorLOG)
            ctrlUtil.SaveRegistoLOG(AnoEconomico, "DISTRIBUICAO ORCAMENTO DESPESA", "Atualizou Orcamento PK:" & IDOrcamento & ";FKClassif:" & dto.FK_ClassificacaoEconomica & ";Classif:" & dto.Classificacao_Economica & ";Reforco:" & ReforcoOriginal & ";Anulacao:" & AnulacaoOriginal & "", Nothing, UtilizadorLOG)

        Next


    End Sub

    ''' <summary>
    ''' For each entry in Ldto that is not itself a reversal and is not yet reversed by another
    ''' entry in Ldto, a mirrored reversal dated DataAnulacao is added. The list passed in is
    ''' changed in place.
    ''' </summary>
    Public Sub AnulaMovimentosOrcExistentes_NovosRegistos(Ldto As List(Of DTOLancamentoContaPOC), ByVal DataAnulacao As Date)

        Dim LORIGINAL_DE_ANULACAO As New List(Of Integer)
        ' These are the keys of entries that other entries already reverse, so calling this twice
        ' on the same list adds no second reversal.
        LORIGINAL_DE_ANULACAO.AddRange(Ldto.Where(Function(x) x._AnulacaoDePK <> 0).Select(Function(x) x._AnulacaoDePK))

        Dim Lanulacoes As New List(Of DTOLancamentoContaPOC)
        ' The reversals are first collected in Lanulacoes and appended to Ldto only after the
        ' loop. Adding them while Ldto is being enumerated would fail.
        For Each reg In Ldto.Where(Function(x) x._AnulacaoDePK = 0 AndAlso Not LORIGINAL_DE_ANULACAO.Contains(x._PKLancamentoConta))
            Dim Reg_Anulacao = reg.DeepClone
            Reg_Anulacao._DataLancamento = DataAnulacao
            ' A key of −99 marks the reversal as unsaved, like the key ≤ 0 test used in
            ' SaveDistribuicaoOrcamentoDespesa. _AnulacaoDePK links it back to the original.
            Reg_Anulacao._PKLancamentoConta = -99
            Reg_Anulacao._AnulacaoDePK = reg._PKLancamentoConta
            ' Example: posting number 5 with debit 100 becomes number −5 with credit 100.
            Reg_Anulacao._NumeroLancamento = -1 * reg._NumeroLancamento
            ' When the debit is not zero, only the debit is carried over, as a credit. Otherwise
            ' the credit becomes the debit.
            If Reg_Anulacao._ValorDebito <> 0 Then
                Reg_Anulacao._ValorCredito = reg._ValorDebito
                Reg_Anulacao._ValorDebito = 0
            Else
                Reg_Anulacao._ValorCredito = 0
                Reg_Anulacao._ValorDebito = reg._ValorCredito
            End If
            Lanulacoes.Add(Reg_Anulacao)
        Next

        If Lanulacoes.Count > 0 Then
            Ldto.AddRange(Lanulacoes)
        End If


    End Sub

End Class
End Namespace
