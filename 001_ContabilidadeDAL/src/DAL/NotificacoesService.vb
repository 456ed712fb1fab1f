' Builds warning checks for a school's accounting year. Each check reads grouped totals through
' parameterised SQL from the accounting, ASE or payroll connection and compares them in memory.
' The budget check and the negative-balance check each return one titled text block, or an empty
' string when nothing is found. The relation-versus-RDF check returns three DTO lists keyed 1 to
' 3, one per grouping scenario, built by an ASE pass and an accounting pass and then merged. The
' payroll checks return one line per unpaid item from earlier months. The class has no fields, so
' each method builds its own helper services and calls can run in any order.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.DALPESSOAL


Namespace DAL
Public Class NotificacoesService

    ''' <summary>
    ''' Compares, per folio and economic classification, the authorised commitment total against the
    ''' budget total. Each pair whose budget minus commitment, rounded to two decimals, is below
    ''' zero becomes one "»" line. When UsaAse is set, ASE commitments are merged in before the
    ''' comparison.
    ''' </summary>
    Public Function CheckCabimentosSemOrcamento(IDEscola As Integer, Ano As Integer, UsaAse As Boolean) As String
        Dim L_Res As New List(Of String)
        Dim SQL As String = ""
        'Orçamento
        SQL = ""
        ' Budget side: one row per folio and classification with the summed budget values,
        ' dropping pairs whose sum is zero. The later Select filters this table by its PK_Folio
        ' column, not FK_Folio.
        SQL = "SELECT D_Folio.PK_Folio, D_Folio.TipoFolio, E_OrcamentoValores.FK_ClassificacaoEconomica, D_ClassificacaoEconomica.Classificacao, SUM(E_OrcamentoValores.Valor) AS Total "
        SQL += "FROM E_Orcamento INNER JOIN "
        SQL += "E_OrcamentoValores ON E_Orcamento.PK_Orcamento = E_OrcamentoValores.FK_Orcamento INNER JOIN "
        SQL += "D_ClassificacaoEconomica ON E_OrcamentoValores.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica INNER JOIN "
        SQL += "D_Folio ON E_Orcamento.Fk_Folio = D_Folio.PK_Folio "
        SQL += "WHERE (E_Orcamento.FK_Escola = @IDEscola) AND (E_Orcamento.AnoEconomico = @Ano) "
        SQL += "GROUP BY D_Folio.PK_Folio, D_Folio.TipoFolio, E_OrcamentoValores.FK_ClassificacaoEconomica, D_ClassificacaoEconomica.Classificacao "
        SQL += "HAVING(SUM(E_OrcamentoValores.Valor) <> 0) "
        SQL += "ORDER BY D_Folio.TipoFolio"
        Dim DT_OrcamentoAdjudicado = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                       MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))
        'Total adjudicado
        SQL = ""
        ' Commitment side: it counts only value lines whose Autorizacao is non-null and non-zero,
        ' and only relations whose ASE link is null or 0. The column order
        ' FK_ClassificacaoEconomica, FK_Folio, Total, Classificacao, TipoFolio is the positional
        ' layout that the ASE rows added below must follow.
        SQL = "SELECT M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica, M_RelacaoNecessidadesValores.FK_Folio, SUM(M_RelacaoNecessidadesValores.ValorTotalComIva) "
        SQL += "AS Total, D_ClassificacaoEconomica.Classificacao, D_Folio.TipoFolio "
        SQL += "FROM M_RelacaoNecessidades INNER JOIN "
        SQL += "M_RelacaoNecessidadesValores ON M_RelacaoNecessidades.PK_RelacaoNecessidades = M_RelacaoNecessidadesValores.FK_RelacaoNecessidades INNER JOIN "
        SQL += "D_Folio ON M_RelacaoNecessidadesValores.FK_Folio = D_Folio.PK_Folio INNER JOIN "
        SQL += "D_ClassificacaoEconomica ON M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
        SQL += "WHERE (M_RelacaoNecessidades.AnoEconomico = @Ano) AND (M_RelacaoNecessidades.FK_Escola = @IDEscola) AND "
        SQL += "(ISNULL(M_RelacaoNecessidades.FK_RelacaoNecessidadeSASE, 0) = 0) AND (ISNULL(M_RelacaoNecessidadesValores.Autorizacao, 0) <> 0) "
        SQL += "GROUP BY M_RelacaoNecessidadesValores.FK_ClassificacaoEconomica, M_RelacaoNecessidadesValores.FK_Folio, D_ClassificacaoEconomica.Classificacao, D_Folio.TipoFolio "
        SQL += "ORDER BY D_Folio.TipoFolio"
        Dim DT_Adjudicados = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                       MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))


        Dim SQL_Sase As String
        If UsaAse Then
            'Total adjudicado sase
            SQL_Sase = ""
            ' ASE commitments summed per classification and folio for authorised product lines.
            ' HAVING drops groups whose folio is 0, so every appended row carries a real folio.
            SQL_Sase = "SELECT SUM(R_RelacaoNecessidadesProdutos.ValorTotalComIva) AS Total, R_RelacaoNecessidades.ClEconomica, R_RelacaoNecessidades.FK_ClEconomica, "
            SQL_Sase += "R_RelacaoNecessidades.FK_Folio "
            SQL_Sase += "FROM R_RelacaoNecessidades INNER JOIN "
            SQL_Sase += "R_RelacaoNecessidadesProdutos ON R_RelacaoNecessidades.PK_RelacaoNecessidade = R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade "
            SQL_Sase += "WHERE (R_RelacaoNecessidades.AnoEconomico = @Ano) AND (R_RelacaoNecessidades.FK_Escola = @IDEscola) AND (ISNULL(R_RelacaoNecessidadesProdutos.Autorizacao, 0) <> 0)  "
            SQL_Sase += "GROUP BY R_RelacaoNecessidades.ClEconomica, R_RelacaoNecessidades.FK_ClEconomica, R_RelacaoNecessidades.FK_Folio "
            SQL_Sase += "HAVING (R_RelacaoNecessidades.FK_Folio <> 0) "
            Dim DT_Adjudicados_Sase = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL_Sase, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                       MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            ' Each ASE total is rounded to two decimals and appended as a positional array
            ' matching the commitment query's columns. The trailing 0 fills TipoFolio, which the
            ' report later resolves by loading D_Folio. Changing the column order of either query
            ' breaks this mapping silently.
            For Each DR As DataRow In DT_Adjudicados_Sase.Rows
                Dim PK_Folio = DataRows.Try(DR, "FK_Folio", 0)
                Dim PK_ClEcon = DataRows.Try(DR, "FK_ClEconomica", 0)
                Dim ClEcon As String = DataRows.Try(DR, "ClEconomica", "")
                Dim Total = UtilService.Arredonda(DataRows.Try(DR, "Total", 0D), 2)
                DT_Adjudicados.Rows.Add(New Object() {PK_ClEcon, PK_Folio, Total, ClEcon, 0})
            Next
            ' Marks the appended rows as unchanged; the Select calls below still see them.
            DT_Adjudicados.AcceptChanges()
        End If

        'SE TIVER ANO MAIOR OU IGUAL A 2023, DESDE QUE TENHA CLASSIFICAÇÕES DO ANO ANTERIOR (TA FILTRADO)?
        Dim PKs_Folio = DT_Adjudicados.Distinct("FK_Folio").ToList
        ' From 2023 on, commitment rows that point to a previous-year classification are moved to
        ' the equivalent current-year classification, so they meet the budget rows of the same
        ' year. Earlier years skip this and compare rows as they are.
        If Ano >= 2023 Then
            'Dictionary de PK das chaves ac
            Dim ClEconDB As New ClassificacaoEconomicaService
            Dim DicPK1_PK2 = ClEconDB.GetDicPkClassif_PkAnoAnterior(IDEscola, Ano) 'quando o ano é o 2023, o PK2 qd existe é do ano 2022

            For Each DR As DataRow In DT_Adjudicados.Rows
                Dim PK_CLEcon = DataRows.Try(DR, "FK_ClassificacaoEconomica", 0)
                If DicPK1_PK2.ContainsKey(PK_CLEcon) Then
                    'esta incluída nesta 
                Else
                    ' The dictionary maps current-year PKs to previous-year PKs. A row whose PK is
                    ' not a key is looked up among the values. When several keys share that value,
                    ' First takes the first in enumeration order. A row with no match keeps its PK
                    ' and is still compared below.
                    Dim Lst_PK_ClEconConv = DicPK1_PK2.Where(Function(x) x.Value = PK_CLEcon)
                    If Lst_PK_ClEconConv.Count = 0 Then
                        '? -> 2023 - Não tem rubricas do ano anterior
                        Continue For
                    Else
                        'nova PK de classificação equivalente de ano posterior
                        'há pk ou se há foi alterado valor da rubrica
                        DR("FK_ClassificacaoEconomica") = Lst_PK_ClEconConv.First.Key
                    End If
                End If
            Next
            ' Commits the in-place classification rewrites before the per-folio Select passes.
            DT_Adjudicados.AcceptChanges()
        End If

        'POR FOLIO
        For Each numeroFolio In PKs_Folio
            ' After the remap, several rows can share one folio and classification pair. The set
            ' is reset for each folio and makes each pair be summed and reported once in the 2023+
            ' path.
            Dim lstClassifAdded As New HashSet(Of Integer)
            For Each DR In DT_Adjudicados.Select("FK_Folio = " & numeroFolio & "")
                Dim PK_Classif = DataRows.Try(DR, "FK_ClassificacaoEconomica", 0)
                'POR CLASSIFICAÇÃO JÁ QUE O FOLIO É IGUAL PARA TODAS 

                Dim ValorAdjud As Decimal = Decimal.Zero
                ' For 2023+, all rows of the pair are summed, unrounded, into one commitment
                ' value. For earlier years each row is compared on its own rounded total. In that
                ' case an accounting row and an ASE row with the same pair each give their own
                ' comparison against the full budget.
                If Ano >= 2023 Then
                    If lstClassifAdded.Contains(PK_Classif) Then
                        Continue For
                    End If
                    lstClassifAdded.Add(PK_Classif)
                    Dim DRows = DT_Adjudicados.Select("FK_Folio = " & numeroFolio & " AND FK_ClassificacaoEconomica = " & PK_Classif & "")

                    For Each DRFolio In DRows 'ORDEM DA PK DO FOLIO NÃO É RELEVANTE AQUI
                        ValorAdjud += DataRows.Try(DRFolio, "Total", 0D)
                    Next
                Else
                    ValorAdjud = UtilService.Arredonda(DataRows.Try(DR, "Total", 0D), 2)
                End If


                'TOTAL ORC ANO+ORC RECT
                Dim ValorCab As Decimal = Decimal.Zero
                ' Sums every budget row for this folio and classification. With no budget row
                ' ValorCab stays 0, so any positive commitment is reported.
                For Each DRFolio In DT_OrcamentoAdjudicado.Select("PK_Folio = " & numeroFolio & " AND FK_ClassificacaoEconomica = " & PK_Classif & "")
                    ValorCab += DataRows.Try(DRFolio, "Total", 0D)
                Next
                ' Example: budget rows 600.00 and 400.00 give ValorCab 1000.00, and commitments
                ' 800.00 and 300.00 give ValorAdjud 1100.00. The result is -100.00, which is
                ' reported. A result of exactly 0 is not.
                Dim SaldoNegativo As Decimal = UtilService.Arredonda(ValorCab - ValorAdjud, 2) 'Total orçamento+recti - Total cabimentado
                If SaldoNegativo < 0 Then
                    Dim ClEcon As String = DataRows.Try(DR, "Classificacao", "")
                    Dim TF As Integer = DataRows.Try(DR, "TipoFolio", 0)
                    ' ASE rows arrive with TipoFolio 0, so the folio is loaded to show its type.
                    ' If no such folio exists (IsNew), the line shows 0.
                    If TF = 0 Then
                        Dim D_FolioRow As New D_Folio(numeroFolio)
                        If Not D_FolioRow.IsNew Then
                            TF = D_FolioRow.TipoFolio
                        End If
                    End If
                    Dim L As String = "» Fólio " & TF & ", Valor orçamento: " & ValorCab & ", Cabimento: " & ValorAdjud & ", (Classif. : " & ClEcon & ") Saldo de " & SaldoNegativo & "€ "
                    L_Res.Add(L)
                End If
            Next
        Next

        ' An empty string means nothing to warn. Otherwise the title is followed by one line per
        ' pair, joined with vbNewLine.
        If L_Res.Count = 0 Then Return ""
        Return "- CABIMENTOS SEM ORÇAMENTO: " & vbNewLine & String.Join(vbNewLine, L_Res)
    End Function

    ''' <summary>
    ''' Lists authorised need relations whose current balance is negative, by relation number.
    ''' Accounting relations with no ASE link are always included. ASE relations are added when
    ''' UsaAse is set, and balances come from the respective service.
    ''' </summary>
    Public Function CheckRelacoesNecessSaldosNegativos(IDEscola As Integer, Ano As Integer, UsaAse As Boolean) As String
        Dim L_Res As New List(Of String)

        'Relações de necessidades da contabilidade (FK_Sase = 0)
        Dim SQL As String = ""
        ' Column names come from the generated schema's QualifiedName. The constant "0 AS FK_Sase"
        ' gives every accounting row FK_Sase 0, which lets the appended ASE rows be told apart by
        ' a non-zero FK_Sase. Only rows with a non-null DataAutorizacao and no ASE link are read.
        SQL = "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & ", 0 AS FK_Sase "
        SQL &= "FROM " & DALContab.Tables.M_RelacaoNecessidades & " "
        SQL &= "WHERE (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND "
        SQL &= "(ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) AND (NOT " & M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName & " IS NULL) "
        SQL &= "ORDER BY " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        Dim DT_RelsNecess = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))

        ' Taken before any ASE row is appended, so it holds only accounting PKs.
        Dim PKs_Contab = DT_RelsNecess.Distinct("PK_RelacaoNecessidades").ToList
        Dim PKs_Sase As New List(Of Integer)

        'Buscar as que ja foram autorizadas no sase mas ainda não no contab
        Dim SQL_Sase As String
        If UsaAse Then
            SQL_Sase = ""
            SQL_Sase &= "SELECT " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            SQL_Sase &= "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidade & " "
            SQL_Sase &= "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IDEscola) "
            SQL_Sase &= " AND (NOT " & InovarDal.DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName & " IS NULL) "
            SQL_Sase &= "ORDER BY " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            Dim DT_Sase = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL_Sase, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano),
                                MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))

            PKs_Sase = DT_Sase.Distinct("Pk_RelacaoNecessidade").ToList


            For Each DR As DataRow In DT_Sase.Rows
                Dim PKRelNecessidade = DataRows.Try(DR, "Pk_RelacaoNecessidade", 0)
                Dim NumeroRelNecessidade = DataRows.Try(DR, "Numero", 0)
                ' Positional add into the accounting layout: PK_RelacaoNecessidades gets 0,
                ' NumeroRelacao gets the ASE number, and FK_Sase gets the ASE PK. The FK_Sase
                ' lookup for ASE balances below depends on this placement.
                DT_RelsNecess.Rows.Add(0, NumeroRelNecessidade, PKRelNecessidade)
            Next
            DT_RelsNecess.AcceptChanges()

        End If

        Dim DictSaldos_ContabMinhas As New Dictionary(Of Integer, Double)
        Dim DictSaldos_Sase As New Dictionary(Of Integer, Double)
        ' Each balance service is called only with a non-empty PK list; otherwise its dictionary
        ' stays empty and adds nothing.
        If PKs_Contab.Count > 0 Then
            'SE houver numeros 
            DictSaldos_ContabMinhas = New RelacaoNecessidadesService().GetSaldoAtualRelacaoNecessidadesValor(PKs_Contab)
        End If
        If PKs_Sase.Count > 0 Then
            DictSaldos_Sase = New InovarServices.SASE.RelacaoNecessidadesService().GetSaldoAtualRelacaoNecessidadesProduto(PKs_Sase, Ano)
        End If

        Dim DictResults As New Dictionary(Of Integer, Double)
        'Contab
        For Each DR In DictSaldos_ContabMinhas.Where(Function(x) x.Value < 0)
            Dim DRes = DT_RelsNecess.Select("PK_RelacaoNecessidades = " & DR.Key & "")
            If DRes IsNot Nothing Then
                Dim NumeroRel = DataRows.Try(DRes(0), "NumeroRelacao", 0)
                If Not DictResults.ContainsKey(NumeroRel) Then DictResults.Add(NumeroRel, DR.Value)
            End If
        Next
        'Sase
        For Each DR In DictSaldos_Sase.Where(Function(x) x.Value < 0)
            Dim DRes = DT_RelsNecess.Select("FK_Sase = " & DR.Key & "")
            If DRes IsNot Nothing Then
                Dim NumeroRel = DataRows.Try(DRes(0), "NumeroRelacao", 0)
                If Not DictResults.ContainsKey(NumeroRel) Then DictResults.Add(NumeroRel, DR.Value)
            End If
        Next

        If DictResults.Count = 0 Then Return ""


        ' Lines are sorted by ascending relation number, for example "» Nº: 12 Saldo de -35.5€ ".
        For Each DR In DictResults.OrderBy(Function(x) x.Key)
            Dim s As String = "» Nº: " & DR.Key & " Saldo de " & DR.Value & "€ "
            L_Res.Add(s)
        Next

        Return "- RELAÇÕES DE NECESSIDADES COM SALDO NEGATIVO: " & vbNewLine & String.Join(vbNewLine, L_Res)
    End Function

    ''' <summary>
    ''' Returns three lists of mismatches between a relation's value and its linked RDF totals. Key
    ''' 1 holds relations whose RDFs appear in no other row, key 2 RDFs repeated within one
    ''' relation, and key 3 groups of relations sharing RDFs. The accounting pass leaves key 3
    ''' empty, so key 3 is filled only when UsaAse is set.
    ''' </summary>
    Public Function CheckValoresTotaisRelNecEncargos(Ano As Integer, UsaAse As Boolean) As Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dim Dict As New Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dict.Add(1, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(2, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(3, New List(Of DTORelacaoNecessidadesValor))

        If UsaAse Then
            Dim DictValorasse = CheckValoresTotaisRelNecEncargos_Sase(Ano)
            ' The ASE lists replace the empty placeholders themselves. The AddRange calls below
            ' then extend those same lists with accounting entries.
            Dict(1) = DictValorasse(1)
            Dict(2) = DictValorasse(2)
            Dict(3) = DictValorasse(3)
        End If

        Dim DictConta = CheckValoresTotaisRelNecEncargos_Contabilidade(Ano)
        If DictConta(1).Count > 0 Then
            Dict(1).AddRange(DictConta(1))
        End If
        If DictConta(2).Count > 0 Then
            Dict(2).AddRange(DictConta(2))
        End If
        If DictConta(3).Count > 0 Then
            Dict(3).AddRange(DictConta(3))
        End If
        Return Dict
    End Function
    ''' <summary>
    ''' ASE pass. It first classifies every RDF number that appears in more than one row, then
    ''' builds one DTO list per scenario. Relations with a non-zero current balance are skipped, so
    ''' only settled relations whose value differs from their RDF totals are reported.
    ''' </summary>
    Private Function CheckValoresTotaisRelNecEncargos_Sase(Ano As Integer) As Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dim Dict As New Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dict.Add(1, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(2, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(3, New List(Of DTORelacaoNecessidadesValor))


        Dim SQL As String = ""
        ' One row per relation and RDF number. The encargo is joined only when its year and folio
        ' match the relation's, and RDF number 0 is excluded. TotalRDF is the encargo's full total
        ' and repeats on every row where that RDF appears.
        SQL = "SELECT R_RelacaoNecessidades.Numero, R_RelacaoNecessidades.FK_Folio, SUM(R_RelacaoNecessidadesProdutos.ValorTotalComIva) AS TotalRel, "
        SQL &= "M_Encargo.ValorTotalComIva AS TotalRDF, M_Encargo.NumeroRDF, R_RelacaoNecessidades.PK_RelacaoNecessidade "
        SQL &= "FROM R_RelacaoNecessidades INNER JOIN "
        SQL &= "R_RelacaoNecessidadesProdutos ON R_RelacaoNecessidades.PK_RelacaoNecessidade = R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade INNER JOIN "
        SQL &= "M_EncargoProdutoRelNecessidadesProduto ON " &
              "R_RelacaoNecessidadesProdutos.PK_RelacaoNecessidadeProduto = M_EncargoProdutoRelNecessidadesProduto.FK_RelacaoNecessidadesValor INNER JOIN "
        SQL &= "M_EncargoProduto ON M_EncargoProdutoRelNecessidadesProduto.FK_EncargoProduto = M_EncargoProduto.PK_EncargoProduto INNER JOIN "
        SQL &= "M_Encargo ON M_EncargoProduto.FK_Encargo = M_Encargo.PK_Encargo AND R_RelacaoNecessidades.AnoEconomico = M_Encargo.AnoEconomico AND " &
              "R_RelacaoNecessidades.FK_Folio = M_Encargo.FK_Folio "
        SQL &= "WHERE (R_RelacaoNecessidades.AnoEconomico = @Ano) AND (ISNULL(R_RelacaoNecessidadesProdutos.Autorizacao, 0) <> 0) AND (M_Encargo.NumeroRDF <> 0) "
        SQL &= "GROUP BY R_RelacaoNecessidades.Numero, R_RelacaoNecessidades.FK_Folio, M_Encargo.NumeroRDF, M_Encargo.ValorTotalComIva, "
        SQL &= "R_RelacaoNecessidades.PK_RelacaoNecessidade "
        SQL &= "ORDER BY R_RelacaoNecessidades.Numero "
        Dim DTSaveEnc = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))

        'Valor relação NECESSIDADES
        SQL = ""
        ' Total of all authorised product lines per relation, whether linked to an RDF or not.
        ' This is the relation value compared against the RDF totals.
        SQL = "SELECT R_RelacaoNecessidades.PK_RelacaoNecessidade, SUM(R_RelacaoNecessidadesProdutos.ValorTotalComIva) AS TotalRel "
        SQL &= "FROM R_RelacaoNecessidades INNER JOIN "
        SQL &= "R_RelacaoNecessidadesProdutos ON R_RelacaoNecessidades.PK_RelacaoNecessidade = R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade "
        SQL &= "WHERE (R_RelacaoNecessidades.AnoEconomico = @Ano) AND (ISNULL(R_RelacaoNecessidadesProdutos.Autorizacao, 0) <> 0) "
        SQL &= "GROUP BY R_RelacaoNecessidades.PK_RelacaoNecessidade"
        Dim DtSaveRel = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))
        'Dictionary PK - Valor
        Dim DicValores = MilaLia.Core.Extensions.Data.DataTables.ToDictionary(Of Integer, Double)(DtSaveRel, "PK_RelacaoNecessidade", "TotalRel")
        'Números das relações de necessidades com RDF
        Dim N_Rels = DTSaveEnc.Distinct("Numero").ToList
        'Lista dos números de RDF
        Dim N_RDFs = DTSaveEnc.Distinct("NumeroRDF").ToList


        Dim PKs_Contab = DTSaveEnc.Distinct("PK_RelacaoNecessidade").ToList


        Dim DictSaldos_Sase As New Dictionary(Of Integer, Double)
        ' Current balance for each relation PK found in the RDF rows.
        DictSaldos_Sase = New InovarServices.SASE.RelacaoNecessidadesService().GetSaldoAtualRelacaoNecessidadesProduto(PKs_Contab, Ano)


        ' Caches folio PK to TipoFolio, filled on demand and shared by all three scenarios, so
        ' each folio is loaded once.
        Dim DictFolios As New Dictionary(Of Integer, String)

        Dim PKsRelJaAdded As New List(Of Integer)

        Dim LPK_RelsComRDFRepetidasMesRelNec As New List(Of Integer)
        Dim LPK_RelsComRDFRepetidasNRelDiferentes As New List(Of Integer)

        'As rdfs sao unicas??
        For Each N_RDF In N_RDFs
            Dim DRRelNec = DTSaveEnc.Select("NumeroRDF = " & N_RDF & "")
            If DRRelNec IsNot Nothing AndAlso DRRelNec.Count > 1 Then
                'a rdf esta associada mais que 1 vez
                If DTSaveEnc.Select("NumeroRDF = " & N_RDF & "").Distinct("Numero").ToList.Count > 1 Then
                    'associada a mais que 1 relação de necessidades
                    For Each DR In DRRelNec
                        LPK_RelsComRDFRepetidasNRelDiferentes.Add(DataRows.Try(DR, "PK_RelacaoNecessidade", 0))
                    Next
                Else
                    'mesma relacao necessidades
                    LPK_RelsComRDFRepetidasMesRelNec.Add(N_RDF)
                End If


                For Each DR In DRRelNec
                    PKsRelJaAdded.Add(DataRows.Try(DR, "PK_RelacaoNecessidade", 0))
                Next
            End If
        Next

        Dim LDTOC1 As New List(Of DTORelacaoNecessidadesValor)
        'Rels com valores
        For Each Num In N_Rels
            Dim DRRelNec = DTSaveEnc.Select("Numero = " & Num & "")
            Dim PK_RelNec = DataRows.Try(DRRelNec(0), "PK_RelacaoNecessidade", 0)

            If PKsRelJaAdded.Contains(PK_RelNec) Then Continue For
            'é preciso pk e n 


            Dim VTRel As Decimal = 0
            If DicValores.ContainsKey(PK_RelNec) Then
                VTRel = DicValores(PK_RelNec)
            End If
            Dim FK_Folio = DataRows.Try(DRRelNec(0), "FK_Folio", 0)

            Dim TotalRDF As Decimal = 0
            Dim TotalRelNecessidade As Decimal = 0
            Dim ListNRDF As New List(Of String)

            ' Sums the encargo totals over this relation's rows, one row per RDF, and collects the
            ' distinct RDF numbers for display.
            For Each DR In DTSaveEnc.Select("PK_RelacaoNecessidade = " & PK_RelNec & "")
                TotalRDF += DataRows.Try(DR, "TotalRDF", 0D)

                Dim NRDF2 As String = DataRows.Try(DR, "NumeroRDF", "0")
                If Not ListNRDF.Contains(NRDF2) Then
                    ListNRDF.Add(NRDF2)
                End If
            Next
            ' Any non-zero balance skips the relation. The formula below therefore always runs
            ' with TotalRelNecessidade 0, so Res is VTRel minus TotalRDF.
            If DictSaldos_Sase.ContainsKey(PK_RelNec) Then TotalRelNecessidade = DictSaldos_Sase(PK_RelNec)
            'SE TIVER SALDO DE R SUBTRAIR AO VALOR PARA ENCONTRAR O QUE NAO TEM LIGAÇÃO?
            If TotalRelNecessidade <> 0 Then
                Continue For
            End If

            ' Example: relation value 500.00 with RDFs of 300.00 and 150.00 gives Res 50.00, which
            ' is reported. An exact match gives 0 and is not.
            Dim Res As Double = UtilService.Arredonda(VTRel + (TotalRelNecessidade) - TotalRDF, 2)


            If Not Res = 0 Then
                If Not DictFolios.ContainsKey(FK_Folio) Then
                    Dim AddRDF As New ContabilidadeDAL.DALContab.D_Folio(FK_Folio)
                    DictFolios.Add(FK_Folio, AddRDF.TipoFolio)
                End If

                ' The DTO is positional. This pass puts 0 in the folio PK position and True in the
                ' flag position; the accounting pass puts FK_Folio and False there.
                LDTOC1.Add(New DTORelacaoNecessidadesValor(PK_RelNec, Num, "",
                                                          Res, 0, 0, "", UtilService.Arredonda(VTRel, 2), UtilService.Arredonda(TotalRDF, 2), 0, "", 0,
                                                          DictFolios(FK_Folio), "", "", "", True, False, "", String.Join(";", ListNRDF), 0, 0, TotalRelNecessidade, "", "", False, Nothing, DateTime.MinValue, ""))
            End If
        Next

        Dict(1) = LDTOC1

        Dim LDTOC2 As New List(Of DTORelacaoNecessidadesValor)
        'RDFs repetidas na mesma relação de necessidades
        For Each RDF In LPK_RelsComRDFRepetidasMesRelNec
            Dim RDF1 = DTSaveEnc.Select("NumeroRDF = " & RDF & "")(0)

            Dim FK_Folio = DataRows.Try(RDF1, "FK_Folio", 0)
            Dim TotalRDF As Decimal = DataRows.Try(RDF1, "TotalRDF", 0D)
            Dim TotalRelNecessidade As Decimal = 0
            Dim ValorRelacaoNecessidades As Decimal = 0

            Dim LNR As New List(Of String)
            Dim LPK_Rel As New List(Of Integer)
            For Each DR In DTSaveEnc.Select("NumeroRDF = " & RDF & "")
                Dim PK_RelNec = DataRows.Try(DR, "PK_RelacaoNecessidade", 0)
                If DicValores.ContainsKey(PK_RelNec) Then ValorRelacaoNecessidades += CDec(DicValores(PK_RelNec))
                If DictSaldos_Sase.ContainsKey(PK_RelNec) Then TotalRelNecessidade += CDec(DictSaldos_Sase(PK_RelNec))
                Dim Numt = DataRows.Try(DR, "Numero", "0")
                If Not LNR.Contains(Numt) Then LNR.Add(Numt)
                If Not LPK_Rel.Contains(PK_RelNec) Then LPK_Rel.Add(PK_RelNec)
            Next

            If TotalRelNecessidade <> 0 Then
                Continue For
            End If
            Dim Res As Double = UtilService.Arredonda(ValorRelacaoNecessidades + TotalRelNecessidade - (TotalRDF), 2)

            If Not Res = 0 Then
                If Not DictFolios.ContainsKey(FK_Folio) Then
                    Dim AddRDF As New ContabilidadeDAL.DALContab.D_Folio(FK_Folio)
                    DictFolios.Add(FK_Folio, AddRDF.TipoFolio)
                End If
                ' PK is 0 here, and the RDF number sits in the relation-number position. The
                ' relation numbers and PKs are joined with ";".
                LDTOC2.Add(New DTORelacaoNecessidadesValor(0, RDF, "",
                                                          Res, 0, 0, "", UtilService.Arredonda(ValorRelacaoNecessidades, 2), UtilService.Arredonda(TotalRDF, 2), 0, "", 0,
                                                          DictFolios(FK_Folio), "", "", "", True, False, "", String.Join(";", LNR), 0, 0, TotalRelNecessidade, "", String.Join(";", LPK_Rel), False, Nothing, DateTime.MinValue, ""))
            End If
        Next

        Dict(2) = LDTOC2

        Dim LDTOC3 As New List(Of DTORelacaoNecessidadesValor)
        ' Holds relation PKs already placed in a scenario 3 group. GetValoresCenario3 adds every
        ' PK it reaches, so a relation pulled into an earlier group is skipped at the top of the
        ' loop. Each group is therefore reported once.
        Dim LPKRelDICT2 As New List(Of Integer)

        ' The loop variable holds a relation PK taken from the cross-relation list.
        For Each RDF In LPK_RelsComRDFRepetidasNRelDiferentes.Distinct.ToList
            If LPKRelDICT2.Contains(RDF) Then Continue For
            Dim FK_Folio As Integer = 0
            Dim TotalRelNecessidade As Decimal = 0

            Dim LNR, LNRdf As New List(Of String)
            Dim DictEncVal As New Dictionary(Of String, Decimal)
            Dim DictRelVal As New Dictionary(Of String, Decimal)
            Dim ValorRelacaoNecessidades As Decimal = 0
            Dim LPK_Rel As New List(Of Integer)
            For Each DR In DTSaveEnc.Select("PK_RelacaoNecessidade = " & RDF & "")
                Dim Numt = DataRows.Try(DR, "Numero", "0")
                ' The first row marks the PK as seen. Any further row of the same PK continues
                ' here, so only the first row adds values, expands the group and sets FK_Folio.
                If LPKRelDICT2.Contains(RDF) Then Continue For

                If Not LNR.Contains(Numt) Then LNR.Add(Numt)
                LPKRelDICT2.Add(RDF)
                If Not LPK_Rel.Contains(RDF) Then LPK_Rel.Add(RDF)
                If Not DictRelVal.ContainsKey(Numt) AndAlso DicValores.ContainsKey(RDF) Then
                    DictRelVal.Add(Numt, DicValores(RDF))

                    If DictSaldos_Sase.ContainsKey(RDF) Then TotalRelNecessidade += CDec(DictSaldos_Sase(RDF))
                End If

                ' First expansion: records this relation's RDFs and the other relations that share
                ' them.
                GetValoresCenario3(DTSaveEnc, Numt, LNR, LNRdf, DictEncVal, DictRelVal, LPKRelDICT2, LPK_Rel, DicValores, DictSaldos_Sase, TotalRelNecessidade)

                'CICLO PARA OUTRAS
                Dim LNRDC As List(Of String) = Objects.DeepClone(LNR)
                For Each OtherRel In LNRDC
                    If OtherRel = Numt Then Continue For

                    GetValoresCenario3(DTSaveEnc, OtherRel, LNR, LNRdf, DictEncVal, DictRelVal, LPKRelDICT2, LPK_Rel, DicValores, DictSaldos_Sase, TotalRelNecessidade)
                Next

                FK_Folio = DataRows.Try(DR, "FK_Folio", 0)
            Next

            ' Any non-zero summed balance in the group skips the whole group.
            If Not TotalRelNecessidade = 0 Then Continue For

            ' Each distinct RDF number and each distinct relation number is counted once. Example:
            ' relations worth 400.00 and 600.00 share RDF 7 worth 900.00, so Res is 1000.00 -
            ' 900.00 = 100.00.
            Dim TotalRDF As Decimal = DictEncVal.Sum(Function(x) x.Value)
            ValorRelacaoNecessidades = DictRelVal.Sum(Function(x) x.Value)

            Dim Res As Double = UtilService.Arredonda(ValorRelacaoNecessidades + TotalRelNecessidade - TotalRDF, 2)

            If Not Res = 0 Then
                If Not DictFolios.ContainsKey(FK_Folio) Then
                    Dim AddRDF As New ContabilidadeDAL.DALContab.D_Folio(FK_Folio)
                    DictFolios.Add(FK_Folio, AddRDF.TipoFolio)
                End If
                ' Relation PK and number are 0. The group's RDF numbers go in the third position,
                ' with relation numbers and PKs joined with ";".
                LDTOC3.Add(New DTORelacaoNecessidadesValor(0, 0, String.Join(";", LNRdf),
                                                          Res, 0, 0, "", UtilService.Arredonda(ValorRelacaoNecessidades, 2), UtilService.Arredonda(TotalRDF, 2), 0, "", 0,
                                                           DictFolios(FK_Folio), "", "", "", True, False, "", String.Join(";", LNR), 0, 0, TotalRelNecessidade, "", String.Join(";", LPK_Rel), False, Nothing, DateTime.MinValue, ""))
            End If
        Next
        Dict(3) = LDTOC3
        Return Dict
    End Function
    ''' <summary>
    ''' Works only through its arguments: lists and dictionaries are filled in place and Saldo is
    ''' ByRef. For each row of relation NRel it records the RDF number and that RDF's first-seen
    ''' total. For every other relation on the same RDF it records number and PK, and adds value and
    ''' balance only when the value is first recorded. A relation missing from DictRelValor
    ''' contributes no balance.
    ''' </summary>
    Private Sub GetValoresCenario3(DT As DataTable, NRel As Integer, Relacoes As List(Of String), Encargos As List(Of String),
                                   DictEncVal As Dictionary(Of String, Decimal), DictRelVal As Dictionary(Of String, Decimal), LPKsRelsJaVistos As List(Of Integer), LPKSRelacoes As List(Of Integer),
                                   DictRelValor As Dictionary(Of Integer, Double), DictSaldos As Dictionary(Of Integer, Double), ByRef Saldo As Decimal)

        For Each DR In DT.Select("Numero = " & NRel & "")
            Dim NRdf = DataRows.Try(DR, "NumeroRDF", "0")
            If Not Encargos.Contains(NRdf) Then Encargos.Add(NRdf)
            If Not DictEncVal.ContainsKey(NRdf) Then
                DictEncVal.Add(NRdf, DataRows.Try(DR, "TotalRDF", 0D))
            End If


            ' The filter is built by concatenation. NRdf and NRel come from numeric columns, so
            ' the expression stays numeric.
            For Each DR2 In DT.Select("NumeroRDF = " & NRdf & " AND Numero <> " & NRel & "")
                Dim NR = DataRows.Try(DR2, "Numero", "0")
                If Not Relacoes.Contains(NR) Then Relacoes.Add(NR)
                Dim PKR = DataRows.Try(DR2, "PK_RelacaoNecessidade", 0)
                ' Duplicates are allowed here. The caller only uses Contains on this list.
                LPKsRelsJaVistos.Add(PKR)
                If Not LPKSRelacoes.Contains(PKR) Then
                    LPKSRelacoes.Add(PKR)
                End If
                If Not DictRelVal.ContainsKey(NR) AndAlso DictRelValor.ContainsKey(PKR) Then
                    DictRelVal.Add(NR, DictRelValor(PKR))

                    If DictSaldos.ContainsKey(PKR) Then Saldo += CDec(DictSaldos(PKR))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Accounting pass for scenarios 1 and 2, with the same rules as the ASE pass. Relation values
    ''' are grouped per folio here, so values and RDF rows are matched on relation PK plus folio.
    ''' Key 3 is returned empty.
    ''' </summary>
    Private Function CheckValoresTotaisRelNecEncargos_Contabilidade(Ano As Integer) As Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dim Dict As New Dictionary(Of Integer, List(Of DTORelacaoNecessidadesValor))
        Dict.Add(1, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(2, New List(Of DTORelacaoNecessidadesValor))
        Dict.Add(3, New List(Of DTORelacaoNecessidadesValor))

        Dim SQL As String = ""
        ' The encargo is joined on year only. The folio comes from the value lines, and D_Folio
        ' adds TipoFolio to each row.
        SQL = "SELECT M_RelacaoNecessidades.NumeroRelacao, M_RelacaoNecessidadesValores.FK_Folio, SUM(M_RelacaoNecessidadesValores.ValorTotalComIva) AS TotalRel, "
        SQL &= "M_Encargo.ValorTotalComIva AS TotalRDF, M_Encargo.NumeroRDF, M_RelacaoNecessidades.PK_RelacaoNecessidades, D_Folio.TipoFolio "
        SQL &= "FROM  M_RelacaoNecessidades INNER JOIN "
        SQL &= "M_RelacaoNecessidadesValores ON M_RelacaoNecessidades.PK_RelacaoNecessidades = M_RelacaoNecessidadesValores.FK_RelacaoNecessidades INNER JOIN "
        SQL &= "M_EncargoProdutoRelNecessidadesValor ON " &
              "M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValor = M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValor INNER JOIN "
        SQL &= "M_EncargoProduto ON M_EncargoProdutoRelNecessidadesValor.FK_EncargoProduto = M_EncargoProduto.PK_EncargoProduto INNER JOIN "
        SQL &= "M_Encargo ON M_EncargoProduto.FK_Encargo = M_Encargo.PK_Encargo AND M_RelacaoNecessidades.AnoEconomico = M_Encargo.AnoEconomico INNER JOIN "
        SQL &= "D_Folio ON M_RelacaoNecessidadesValores.FK_Folio = D_Folio.PK_Folio "
        SQL &= "WHERE (M_RelacaoNecessidades.AnoEconomico = @Ano) AND (ISNULL(M_RelacaoNecessidadesValores.Autorizacao, 0) <> 0) AND (M_Encargo.NumeroRDF <> 0) "
        SQL &= "GROUP BY M_RelacaoNecessidades.NumeroRelacao, M_RelacaoNecessidadesValores.FK_Folio, M_Encargo.NumeroRDF, M_Encargo.ValorTotalComIva, "
        SQL &= "M_RelacaoNecessidades.PK_RelacaoNecessidades, D_Folio.TipoFolio "
        SQL &= "ORDER BY M_RelacaoNecessidades.NumeroRelacao "
        Dim DTSaveEnc = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))

        'Valor relação NECESSIDADES
        SQL = ""
        ' Relation values summed per relation and folio, for authorised lines only.
        SQL = "SELECT M_RelacaoNecessidades.PK_RelacaoNecessidades, M_RelacaoNecessidadesValores.FK_Folio, SUM(M_RelacaoNecessidadesValores.ValorTotalComIva) AS TotalRel "
        SQL &= "FROM m_RelacaoNecessidades INNER JOIN "
        SQL &= "M_RelacaoNecessidadesValores ON m_RelacaoNecessidades.PK_RelacaoNecessidades = M_RelacaoNecessidadesValores.FK_RelacaoNecessidades "
        SQL &= "WHERE (m_RelacaoNecessidades.AnoEconomico = @Ano) AND (ISNULL(M_RelacaoNecessidadesValores.Autorizacao, 0) <> 0) "
        SQL &= "GROUP BY m_RelacaoNecessidades.PK_RelacaoNecessidades,M_RelacaoNecessidadesValores.FK_Folio "
        Dim DtSaveRel = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))

        Dim DicValores As New Dictionary(Of String, Double)

        For Each Row As DataRow In DtSaveRel.Rows
            Dim PKRel = DataRows.Try(Row, "PK_RelacaoNecessidades", 0)
            Dim FKfolio = DataRows.Try(Row, "FK_Folio", 0)
            Dim Valor As Double = DataRows.Try(Row, "TotalRel", 0R)
            ' Composite key: relation 15 on folio 3 gives "15#3". For a repeated key, only the
            ' first row is kept.
            Dim Key = PKRel & "#" & FKfolio
            If Not DicValores.ContainsKey(Key) Then
                DicValores.Add(Key, Valor)
            End If
        Next


        'Números das relações de necessidades com RDF
        Dim N_Rels = DTSaveEnc.Distinct("NumeroRelacao").ToList
        'Lista dos números de RDF
        Dim N_RDFs = DTSaveEnc.Distinct("NumeroRDF").ToList


        Dim PKs_Contab = DTSaveEnc.Distinct("PK_RelacaoNecessidades").ToList


        Dim DictSaldos_Conta As New Dictionary(Of Integer, Double)
        DictSaldos_Conta = New RelacaoNecessidadesService().GetSaldoAtualRelacaoNecessidadesValor(PKs_Contab)


        Dim DictFolios As New Dictionary(Of Integer, String)

        Dim PKsRelJaAdded As New List(Of Integer)

        Dim LPK_RelsComRDFRepetidasMesRelNec As New List(Of Integer)
        Dim LPK_RelsComRDFRepetidasNRelDiferentes As New List(Of Integer)
        'As rdfs sao unicas??
        For Each N_RDF In N_RDFs
            Dim DRRelNec = DTSaveEnc.Select("NumeroRDF = " & N_RDF & "")
            If DRRelNec IsNot Nothing AndAlso DRRelNec.Count > 1 Then
                'a rdf esta associada mais que 1 vez
                If DTSaveEnc.Select("NumeroRDF = " & N_RDF & "").Distinct("NumeroRelacao").ToList.Count > 1 Then
                    'associada a mais que 1 relação de necessidades
                    For Each DR In DRRelNec
                        LPK_RelsComRDFRepetidasNRelDiferentes.Add(DataRows.Try(DR, "PK_RelacaoNecessidades", 0))
                    Next
                Else
                    'mesma relacao necessidades
                    LPK_RelsComRDFRepetidasMesRelNec.Add(N_RDF)
                End If


                For Each DR In DRRelNec
                    PKsRelJaAdded.Add(DataRows.Try(DR, "PK_RelacaoNecessidades", 0))
                Next
            End If
        Next

        Dim LDTOC1 As New List(Of DTORelacaoNecessidadesValor)
        'Rels sem RDF repetida, sem saldo
        For Each Num In N_Rels
            Dim DRRelNec = DTSaveEnc.Select("NumeroRelacao = " & Num & "")
            Dim PK_RelNec = DataRows.Try(DRRelNec(0), "PK_RelacaoNecessidades", 0)
            Dim FK_Folio = DataRows.Try(DRRelNec(0), "FK_Folio", 0)

            If PKsRelJaAdded.Contains(PK_RelNec) Then Continue For
            'é preciso pk e n 


            Dim VTRel As Decimal = 0
            Dim Key = PK_RelNec & "#" & FK_Folio
            If DicValores.ContainsKey(Key) Then
                VTRel = DicValores(Key)
            End If

            Dim TotalRDF As Decimal = 0
            Dim TotalRelNecessidadeRepetida As Decimal = 0
            Dim ListNRDF As New List(Of String)


            For Each DR In DTSaveEnc.Select("PK_RelacaoNecessidades = " & PK_RelNec & " AND FK_Folio = " & FK_Folio & "")
                TotalRDF += DataRows.Try(DR, "TotalRDF", 0D)

                Dim NRDF2 As String = DataRows.Try(DR, "NumeroRDF", "0")
                If Not ListNRDF.Contains(NRDF2) Then
                    ListNRDF.Add(NRDF2)
                End If
            Next
            ' A non-zero balance skips the relation, so Res reduces to VTRel minus TotalRDF.
            If DictSaldos_Conta.ContainsKey(PK_RelNec) Then TotalRelNecessidadeRepetida = DictSaldos_Conta(PK_RelNec)
            If TotalRelNecessidadeRepetida <> 0 Then
                Continue For
            End If

            Dim Res As Double = UtilService.Arredonda(VTRel + (TotalRelNecessidadeRepetida) - TotalRDF, 2)


            If Not Res = 0 Then
                If Not DictFolios.ContainsKey(FK_Folio) Then
                    Dim AddRDF As New ContabilidadeDAL.DALContab.D_Folio(FK_Folio)
                    DictFolios.Add(FK_Folio, AddRDF.TipoFolio)
                End If

                ' This pass passes FK_Folio and False where the ASE pass passes 0 and True.
                LDTOC1.Add(New DTORelacaoNecessidadesValor(PK_RelNec, Num, "",
                                                          Res, 0, 0, "", UtilService.Arredonda(VTRel, 2), UtilService.Arredonda(TotalRDF, 2), 0, "", FK_Folio,
                                                           DictFolios(FK_Folio), "", "", "", False, False, "", String.Join(";", ListNRDF), 0, 0, TotalRelNecessidadeRepetida, "", "", False, Nothing, DateTime.MinValue, ""))
            End If
        Next

        Dict(1) = LDTOC1

        Dim LDTOC2 As New List(Of DTORelacaoNecessidadesValor)
        'RDFs repetidas na mesma relação de necessidades
        For Each RDF In LPK_RelsComRDFRepetidasMesRelNec
            Dim RDF1 = DTSaveEnc.Select("NumeroRDF = " & RDF & "")

            Dim FK_Folio = DataRows.Try(RDF1(0), "FK_Folio", 0)
            Dim TotalRDF As Decimal = DataRows.Try(RDF1(0), "TotalRDF", 0D)
            Dim TotalRelNecessidadeRepetida As Decimal = 0
            Dim LNR As New List(Of String)
            Dim LPK_Rel As New List(Of Integer)
            Dim ValorRelacaoNecessidades As Decimal = 0


            For Each DR In DTSaveEnc.Select("NumeroRDF = " & RDF & " AND FK_Folio = " & FK_Folio & "")
                Dim PK_RelNec = DataRows.Try(DR, "PK_RelacaoNecessidades", 0)
                Dim Key = PK_RelNec & "#" & FK_Folio
                If DicValores.ContainsKey(Key) Then ValorRelacaoNecessidades += CDec(DicValores(Key))
                If DictSaldos_Conta.ContainsKey(PK_RelNec) Then TotalRelNecessidadeRepetida += CDec(DictSaldos_Conta(PK_RelNec))
                Dim Numt = DataRows.Try(DR, "NumeroRelacao", "0")
                If Not LNR.Contains(Numt) Then LNR.Add(Numt)
                If Not LPK_Rel.Contains(PK_RelNec) Then LPK_Rel.Add(PK_RelNec)
            Next

            If TotalRelNecessidadeRepetida <> 0 Then
                Continue For
            End If
            Dim Res As Double = UtilService.Arredonda(ValorRelacaoNecessidades + TotalRelNecessidadeRepetida - (TotalRDF), 2)

            If Not Res = 0 Then
                If Not DictFolios.ContainsKey(FK_Folio) Then
                    Dim AddRDF As New ContabilidadeDAL.DALContab.D_Folio(FK_Folio)
                    DictFolios.Add(FK_Folio, AddRDF.TipoFolio)
                End If
                LDTOC2.Add(New DTORelacaoNecessidadesValor(0, RDF, "",
                                                          Res, 0, 0, "", UtilService.Arredonda(ValorRelacaoNecessidades, 2), UtilService.Arredonda(TotalRDF, 2), 0, "", FK_Folio,
                                                            DictFolios(FK_Folio), "", "", "", False, False, "", String.Join(";", LNR), 0, 0, TotalRelNecessidadeRepetida, "", String.Join(";", LPK_Rel), False, Nothing, DateTime.MinValue, ""))
            End If
        Next

        Dict(2) = LDTOC2

        Return Dict
    End Function

    Public Function GetNumTotalPedidosSemCompromissos(IdEscola As Integer, AnoLetivo As Integer) As Integer
        ' The count comes entirely from IntegracaoMEGAService for the given school and year.
        Dim integracao As IntegracaoMEGAService = New IntegracaoMEGAService()
        Return integracao.GetNumTotalPedidosSemCompromissos(IdEscola, AnoLetivo)
    End Function

    'NOVAS
    Public Function GetRFpessoal_NaoDeuEntradaFC_ValorLiq(ano As Integer, mesAtual As Integer) As List(Of String)
        ' Returns an empty list when mesAtual is 1 or when no earlier months are returned for it.
        Dim l_res As New List(Of String)

        'Primeiro, não avisar no mês de Setembro; -> Mudar para deixar avisar em Setembro

        If mesAtual = 1 Then Return l_res
        Dim util As New UtilService
        Dim LMeses = util.GetListaMesesAnteriorAoMes(mesAtual)

        If LMeses.Count = 0 Then Return l_res


        ' One distinct line per month, funding source and request number, for requests of the year
        ' that have an unpaid rubric line (DataPagamento null) with TipoAbono 24. The WHERE clause
        ' is appended to the generated statement. The year is a parameter, while the months are
        ' inlined through BuildIN.
        Dim sql = InovarDal.DALPESSOAL.DB.Select("DISTINCT " & RequisicaoFundo.Columns.Mes, RequisicaoFundo.Columns.FonteFinanciamento, RequisicaoFundo.Columns.NumeroRequisicao).From(RequisicaoFundosRubrica.Schema) _
                                   .InnerJoin(RequisicaoFundo.Pk_RequisicaoFundosColumn, RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn) _
                                   .InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, RequisicaoFundosRubrica.Fk_RubricaColumn) _
                                   .BuildSqlStatement()
        sql &= "WHERE " & RequisicaoFundo.AnoColumn.QualifiedName & " = @ano AND " & TabelaRubrica.Columns.TipoAbono & " = 24 AND " & RequisicaoFundosRubrica.Columns.DataPagamento & " IS NULL AND " & RequisicaoFundo.Columns.Mes & " IN " & UtilService.BuildIN(LMeses, "")

        Dim dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sql, MilaLia.Core.SQL.Parameter(Of Integer)("ano", ano))

        For Each Row As DataRow In dt.Rows
            Dim mes As Integer = DataRows.Try(Row, RequisicaoFundo.Columns.Mes, 0)
            Dim mes2 = mes
            If mes > 12 Then 'na BD guardo 13 para valor liquido 14 para anulações
                Continue For
            End If
            Dim numRF = DataRows.Try(Row, RequisicaoFundo.Columns.NumeroRequisicao, 0)
            Dim FF = DataRows.Try(Of String)(Row, RequisicaoFundo.Columns.FonteFinanciamento, "0")

            ' Example line: "RF 5, Mês <month name>, FF 0". FF falls back to "0" when the column
            ' has no value.
            l_res.Add("RF {0}, Mês {1}, FF {2}".FormatWith(numRF, UtilService.NomeDoMes(mes2), FF))
        Next

        Return l_res
    End Function

    Public Function GetFolhaspessoal_NaoDeuEntradaFC(ano As Integer, mesAtual As Integer) As List(Of String)
        ' Same pattern for salary sheets. It returns an empty list for mesAtual 1 or when no
        ' earlier months are returned.
        Dim l_res As New List(Of String)

        'Primeiro, não avisar no mês de Setembro;

        If mesAtual = 1 Then Return l_res

        Dim util As New UtilService
        Dim LMeses = util.GetListaMesesAnteriorAoMes(mesAtual)

        If LMeses.Count = 0 Then Return l_res

        ' One distinct line per month, funding source and sheet number, for sheets of the year
        ' whose description is unpaid and that have a rubric with TipoAbono outside 14, 15 and 16,
        ' limited to the earlier months.
        Dim sql = InovarDal.DALPESSOAL.DB.Select("DISTINCT " & FolhasVencimento.MesColumn.QualifiedName, FolhasVencimento.FonteFinanciamentoColumn.QualifiedName, FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName).From(FolhasVencimento.Schema) _
                                   .InnerJoin(FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn, FolhasVencimento.Pk_FolhasVencimentosColumn) _
                                   .InnerJoin(FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn, FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn) _
                                   .InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn) _
                                   .BuildSqlStatement()
        sql &= "WHERE " & FolhasVencimento.AnoColumn.QualifiedName & " = @ano AND " & FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName & " IS NULL AND " & TabelaRubrica.TipoAbonoColumn.QualifiedName & " NOT IN(14,15,16) AND " & FolhasVencimento.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(LMeses, "")

        Dim dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sql, MilaLia.Core.SQL.Parameter(Of Integer)("ano", ano))

        For Each Row As DataRow In dt.Rows
            Dim mes As Integer = DataRows.Try(Row, FolhasVencimento.Columns.Mes, 0)
            Dim mes2 = mes
            If mes > 12 Then 'na BD guardo 13 para valor liquido 14 para anulações
                Continue For
            End If
            Dim numF = DataRows.Try(Row, FolhasVencimentosDescricao.Columns.NumeroFolha, 0)
            Dim FF = DataRows.Try(Of String)(Row, FolhasVencimento.Columns.FonteFinanciamento, "0")

            ' Example line: "Folha nº 3, Mês <month name>, FF 0". Months above 12 were already
            ' skipped.
            l_res.Add("Folha nº {0}, Mês {1}, FF {2}".FormatWith(numF, UtilService.NomeDoMes(mes2), FF))
        Next

        Return l_res
    End Function
End Class


End Namespace
