' Copies a school's previous-year expense budget into the current year, creating new budgets with
' their value lines and initial POC accounting entries. The one function reads last year's
' non-zero, non-personnel budget values together with their activity, funding source and folio.
' From 2021 onward it remaps funding sources and economic classifications (and, in 2025,
' activities), merges rows that end up with the same key, and drops excluded classifications. For
' each remaining budget with no matching current-year budget, it finds a folio, fills the template
' lines per bloco with last year's values, and validates the generated POC accounts. Budgets with
' at least one positive value are saved at the end, and the collected validation messages are
' returned.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Numbers
Imports MilaLia.Core.Enumerations
Imports MilaLia.Core.Shared
Imports i9.Services
Imports MilaLia.Core.SQL
Imports ServiceStack.Text

Namespace DAL
    Partial Public Class SNCOrcamentoService


        ''' <summary>
        ''' An empty or Nothing lstIdsOrcamento means no filter on budget ids. The result is "" when
        ''' nothing qualifies; otherwise it is the validation messages separated by new lines.
        ''' </summary>
        Function ImportsOrcamentoDespesaAnoAnterior(IDEscola As Integer, AnoAtual As Integer, DataMovimento As Date,
                                                    lstIdsOrcamento As List(Of Integer),
                                                    UtilizadorLOG As String, PBar As ProgressReporter) As String
            ' Holds one message for each value line whose generated POC accounts failed
            ' validation; these messages are the only content of the return value.
            Dim lstErros As New List(Of String)

            Dim OrcService As New OrcamentoService
            Dim FolioService As New FolioService
            Dim EconomicoService As New TabelasService 'IMPORTANTE tem que ser o antigo!

            ' The current-year expense budgets are loaded once and used below to skip any
            ' previous-year budget that already has a match on funding source, activity and folio
            ' number.
            Dim lstOrcamentosDespesa = OrcService.GetOrcamentosDespesa(IDEscola, AnoAtual, False)

            ' Maps each new budget DTO to its template lines grouped by bloco key. It is only
            ' filled during the main loop, so nothing is written to the database until every
            ' previous-year budget has been processed.
            Dim dctOrc As New Dictionary(Of DTOOrcamento, Dictionary(Of String, List(Of DTOOrcamentoLinha)))

            ' January 1st of the current year serves as both start and end date for the template
            ' lines and the POC account lookup.
            Dim DtInicioAno As Date = New Date(AnoAtual, 1, 1).Date

            Dim SQL = "SELECT " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & ", "
            SQL &= E_OrcamentoValores.ValorColumn.QualifiedName & ", "
            SQL &= E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ", "
            SQL &= E_OrcamentoValores.BlocoColumn.QualifiedName & ", "
            SQL &= E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName & ", "
            SQL &= D_Folio.TipoFolioColumn.QualifiedName & ", "
            SQL &= D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", "
            SQL &= D_Atividade.NumAtividadeColumn.QualifiedName & ", "
            SQL &= D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName & ", "
            SQL &= E_Orcamento.Columns.FK_LogImpIGEFE & " "
            SQL &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
            SQL &= Tables.E_OrcamentoValores & " ON " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " = " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " INNER JOIN "
            SQL &= Tables.D_Atividade & " ON " & E_Orcamento.FK_AtividadeColumn.QualifiedName & " = " & D_Atividade.PK_AtividadeColumn.QualifiedName & " INNER JOIN "
            SQL &= Tables.D_FonteFinanciamento & " ON " & E_Orcamento.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "
            SQL &= Tables.D_Folio & " ON " & E_Orcamento.Fk_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " "
            ' The @AnoAtual parameter is bound to AnoAtual - 1, so this reads the previous year.
            ' Zero values are excluded, and a NULL Pessoal counts as 0, so only rows where Pessoal
            ' is unset or 0 are kept.
            SQL &= "WHERE (" & E_OrcamentoValores.ValorColumn.QualifiedName & " <> 0) AND (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @AnoAtual) AND (ISNULL(" & E_Orcamento.PessoalColumn.QualifiedName & ", 0) = 0) "
            If lstIdsOrcamento IsNot Nothing AndAlso lstIdsOrcamento.Count > 0 Then
                SQL &= "AND " & E_Orcamento.Columns.PK_Orcamento & " IN " & UtilService.BuildIN(lstIdsOrcamento, "") & " "
            End If
            ' Rows arrive sorted by folio type, which sets the order in which distinct budget ids
            ' are found.
            SQL &= "ORDER BY " & D_Folio.TipoFolioColumn.QualifiedName

            'LINHAS de DESPESAS
            Dim dtlinhasDespesaAnoAnterior = Q(SubsonicProviderHelpers.Contabilidade, SQL,
                                               Parameter(Of Integer)("IDEscola", IDEscola),
                                               Parameter(Of Integer)("AnoAtual", AnoAtual - 1))

            'Atenção há linhas com o mesmo id orçamento mas com valores distintos na classificacao economica (ver folio 3) e 
            'no entanto deveriam ser iguais para o mesmo orçamento

            ' Todos os orcamentos do ano economico anterior que tenham valores > 0 ids
            Dim lstIds = dtlinhasDespesaAnoAnterior.Distinct("PK_Orcamento").ToList()

            ' This early exit runs before any remapping; the id list is rebuilt at 166 once
            ' merging and filtering may have removed rows.
            If lstIds.Count = 0 Then Return ""

            Dim ClassifService = New ClassificacaoEconomicaService
            Dim dctPKClassif_2020_2021 As New Dictionary(Of Integer, DTOClassificacaoEconomica)

            'ALTERACAO DE ACORDO COM AS NOVAS CLASSIFICAO ECONOMICA
            'IMPORTANTE ANALISAR ESTES CONSOSLIDAR AS LINHAS COM O MESMO FK_ORCAMENTO FONTE FINANCIAMETO CLASSIFICACAECONOMICA
            'POSSO TER NO ANO ANTERIOR LINEHAS DISTINTAS PARA O MESMO ORCAMENTO DE DEPESA
            If AnoAtual >= 2021 Then

                'DICIONARIO DE CONVERSAO PK CLASSIFICAO ECONOMICA ANOS 2020>2021
                Dim dtNovo = dtlinhasDespesaAnoAnterior.Clone
                ' dtNovo takes the source table's columns, so each source row can be copied into
                ' it by ItemArray and remapped without touching the original.
                dtNovo.Rows.Clear()
                ' Keyed by the old classification PK; a row whose PK is not in the dictionary
                ' keeps its classification.
                dctPKClassif_2020_2021 = ClassifService.GetConversaoPk_Classif2020_2021(IDEscola)
                ' Keyed by "PK_Orcamento#FF#ClassifPK#Atividade" after remapping. The first row
                ' for a key is kept, and later rows with that key only add their Valor to it, so
                ' their Bloco and other columns are lost.
                Dim dctAlterado = New Dictionary(Of String, DataRow)

                'IGUALAR AS FONTES DE FINANCIAMENTO PARA DARMOS MERGE FACILMENTE
                For Each rlinha As DataRow In dtlinhasDespesaAnoAnterior.Rows
                    Dim ln = dtNovo.Rows.Add(rlinha.ItemArray)

                    'ALTERAR FF
                    Dim ValorLn = ln.Try(Of Double)("Valor", 0)
                    Dim oldff = ln.Try(Of String)("NumFonteFinanciamento", "0")
                    ' oldff is updated as well as the row, so both the merge key and the 2025
                    ' activity rule use the remapped number.
                    Dim newff = FFService.GetFF(oldff, AnoAtual)
                    If newff <> oldff Then
                        ln("NumFonteFinanciamento") = newff
                        oldff = newff
                    End If

                    'ALTERAR CLASSIFICACAO ECONOMICA
                    Dim oldPkClassif = ln.Try("FK_ClassificacaoEconomica", 0)
                    Dim oldDescrClass = ln.Try(Of String)("ClassificacaoEconomica", "")

                    ' Example: a row with FK 120, where the dictionary maps 120 to PK 345, gets PK
                    ' 345 and its classification code. The merge key then uses 345, so it can
                    ' merge with rows already at 345.
                    If dctPKClassif_2020_2021.ContainsKey(oldPkClassif) Then
                        Dim newPkClassif = dctPKClassif_2020_2021(oldPkClassif)
                        ln("ClassificacaoEconomica") = newPkClassif.Classificacao_Economica
                        ln("FK_ClassificacaoEconomica") = newPkClassif.PK_ClassificacaoEconomica
                        oldPkClassif = newPkClassif.PK_ClassificacaoEconomica
                    End If

                    'ALTERAR ATIVIDADE
                    Dim oldNumAtividade = ln.Try(Of String)("NumAtividade", "0")
                    ' Activity remapping applies only when the current year is 2025. A funding
                    ' number ending in "019" always gets activity "511", whatever
                    ' GetAtividadeCorreta returned.
                    If AnoAtual = 2025 Then
                        Dim newAtv = TabelasService.GetAtividadeCorreta(AnoAtual, oldNumAtividade)
                        If oldff.EndsWith("019") Then newAtv = "511"
                        If newAtv <> oldNumAtividade Then
                            ln("NumAtividade") = newAtv
                            oldNumAtividade = newAtv
                        End If
                    End If

                    Dim oldPkOrcamento = rlinha.Try("PK_Orcamento", 0)
                    ' Example: two rows of budget 10, both with FF "513", classification 345 and
                    ' activity "100", valued 50.25 and 30.10, share the key "10#513#345#100". The
                    ' second row adds its value to the first, giving 80.35, rounded to two
                    ' decimals.
                    Dim UniqueId = oldPkOrcamento & "#" & oldff & "#" & oldPkClassif & "#" & oldNumAtividade
                    If Not dctAlterado.ContainsKey(UniqueId) Then
                        dctAlterado.Add(UniqueId, ln)
                    Else
                        Dim lnExistente = dctAlterado(UniqueId)
                        Dim OrValor = CDbl(lnExistente.Item("Valor"))
                        Dim newValor = UtilService.Arredonda(ValorLn + OrValor, 2)
                        lnExistente.Item("Valor") = newValor
                    End If

                Next
                dtNovo.AcceptChanges()
                ' The original table is emptied and refilled from the merged rows. They are copied
                ' by ItemArray because a DataRow that belongs to dtNovo cannot be added to another
                ' table.
                dtlinhasDespesaAnoAnterior.Rows.Clear()

                For Each keyadd As String In dctAlterado.Keys
                    Dim add2 = dctAlterado(keyadd)
                    dtlinhasDespesaAnoAnterior.Rows.Add(add2.ItemArray)
                Next
                dtlinhasDespesaAnoAnterior.AcceptChanges()
                dtNovo.Clear()
            End If

            'AQUI FIltamos as LINhas Alteradas

            If AnoAtual >= 2021 Then
                ' The loop runs backwards so that RemoveAt does not shift the rows that have not
                ' been visited yet.
                For indxln As Integer = dtlinhasDespesaAnoAnterior.Rows.Count - 1 To 0 Step -1
                    Dim Rwln = dtlinhasDespesaAnoAnterior.Rows(indxln)
                    Dim oldff = Rwln.Try(Of String)("NumFonteFinanciamento", "0")
                    Dim oldClasif = Rwln.Try(Of String)("ClassificacaoEconomica", "")

                    '2020 FF CLASSIF 04.03.01 NÂO IMPORTAR LINHAS COM PK FFºS Difrentes As classificaoe economicaa for outras rubricas
                    If AnoAtual = 2021 AndAlso
                        IsIn(Left(oldClasif, 8), "04.03.01", "04.05.01") AndAlso
                        Not IsIn(Left(oldff, 3), "515", "541", "522", "513") Then
                        dtlinhasDespesaAnoAnterior.Rows.RemoveAt(indxln)
                        Continue For
                    End If

                    'ALTERACAO 2022 Nao Importar 07.02.02
                    If IsIn(Left(oldClasif, 8), "07.02.02", "07.03.02") Then
                        dtlinhasDespesaAnoAnterior.Rows.RemoveAt(indxln)
                        Continue For
                    End If

                Next

            End If

            ' The ids are recomputed because merging and filtering can remove every row of a
            ' budget; if none remain, the function returns "" without touching the progress bar.
            lstIds = dtlinhasDespesaAnoAnterior.ColumnAsList(Of Integer)("PK_Orcamento").Distinct().ToList()

            If lstIds.Count = 0 Then Return ""

            ' The range is 1 to count+1. index grows exactly once per budget id on every path (at
            ' 223 or 283), so the bar advances even for skipped budgets.
            PBar.SetMinMaxProgressBar(1, lstIds.Count + 1)
            Dim index As Integer = 1
            'loop pelo id orcamento

            ' LISTA de FK_PARQUE
            Dim ClassificacaoService = New ClassificacaoEconomicaService
            ' Both lists are loaded once outside the loop and passed unchanged to
            ' GetOrcamentosDespesaLinhas_2018 for every budget.
            Dim lstFKparque = ClassificacaoService.GetPkClassifEconomicaParqueEscolar()

            'Lista de Contas de Folios com o tipoOrigem lançamento adequada aos orçamentos
            Dim lstContasPOC = New ContasOrcamentoService().GetLancamentoContaPOC_ParaOrcamentos(
                New List(Of String) From {OrigemLancamento.RELNEC.NomeReduzido,
                OrigemLancamento.RELNECENCERR.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido,
                OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido,
                OrigemLancamento.FCPRDF.NomeReduzido},
                DtInicioAno, DtInicioAno, AnoAtual)

            For Each PKOrcament In lstIds
                ' All rows share this PK, but only the first row's folio type, funding source,
                ' activity, rubrica and log id are used for the whole budget.
                Dim rows = dtlinhasDespesaAnoAnterior.Select("PK_Orcamento = " & PKOrcament & "")

                Dim TipoFolio As Integer = rows(0).Try("TipoFolio", 0)
                PBar.ReportProgress(index, "", "A verificar Fólio '" & TipoFolio & "'")

                Dim OLDNumFF = rows(0).Try(Of String)("NumFonteFinanciamento", "0")
                Dim oldNumatividade = rows(0).Try(Of String)("NumAtividade", "0")
                Dim OLDRubrica = rows(0).Try("FK_RubricaDaContabilidade", 0)
                ' In 2023 the rubrica is forced to 0 for both the folio lookup and folio creation.
                If AnoAtual = 2023 Then OLDRubrica = 0
                Dim OLDFKLogImp As Integer = rows(0).Try(E_Orcamento.Columns.FK_LogImpIGEFE, 0)

                ' Before 2021 the rows were never remapped, so this is the only funding-source
                ' mapping those years get.
                Dim NumFFdefault = FFService.GetFF(OLDNumFF, AnoAtual)

                'Faz Match com o novo OrcamentoDespesaBo
                If Not lstOrcamentosDespesa.Exists(Function(f) f.Num_FonteFinanciamento = NumFFdefault AndAlso
                                                           f.Num_Atividade = oldNumatividade AndAlso f._NumFolio = TipoFolio) Then

                    Dim fkAtividade = EconomicoService.GetPKAtividadePeloNumero(AnoAtual, oldNumatividade)
                    Dim fkFonteFinanciamento = EconomicoService.GetPKFonteFinanciamentoPeloNumero(AnoAtual, NumFFdefault)
                    Dim pkFolio As Integer = FolioService.GetPKFolio(IDEscola, AnoAtual, OLDRubrica, fkFonteFinanciamento, fkAtividade, TipoFolio)

                    '#1411 Alterações POC havia erros nos ficheiros SCE/IGFE e as aplicações foram atualizadas

                    'Previous We Need to Secure tat the Folio is there with the Rubrica associate with the new 2023
                    If AnoAtual = 2023 AndAlso pkFolio = 0 Then
                        Dim pkFolioAno2022 = FolioService.GetPKFolio(IDEscola, AnoAtual, TipoFolio)

                        If pkFolioAno2022 = 0 Then
                            pkFolio = FolioService.SaveFolioAutomatico(IDEscola, AnoAtual, fkFonteFinanciamento,
                                                                   NumFFdefault.ToString, fkAtividade, oldNumatividade.ToString, TipoFolio, OLDRubrica, UtilizadorLOG)
                        Else
                            pkFolio = FolioService.SaveFolioAutomatico(IDEscola, AnoAtual, fkFonteFinanciamento,
                                                                   NumFFdefault.ToString, fkAtividade, oldNumatividade.ToString, OLDRubrica, UtilizadorLOG)
                        End If
                    End If
                    ' Without a folio the budget is skipped, but progress still advances.
                    If pkFolio = 0 Then
                        index = index + 1
                        Continue For
                    End If

                    ' PK 0 marks a budget not saved yet; the DTO only serves as the dctOrc key and
                    ' carries the FKs used when saving.
                    Dim csv As New DTOOrcamento(0, fkAtividade, oldNumatividade, fkFonteFinanciamento, NumFFdefault,
                                            pkFolio, TipoFolio, "", "", False, OLDFKLogImp)

                    ' Returns the template lines for this budget, grouped by bloco key; their
                    ' values are filled from last year's rows below.
                    Dim dia = GetOrcamentosDespesaLinhas_2018(IDEscola, csv, AnoAtual, DtInicioAno, DtInicioAno, False, False, 0,
                                                          lstFKparque, lstContasPOC, Nothing, True)

                    'SAVE LINHAS Lançamentä
                    For Each row In rows
                        Dim Bloco As String = row.Try(Of String)("Bloco", "")
                        ' Previous-year rows with bloco "S/B" are matched against the template
                        ' bloco "H".
                        If Bloco = "S/B" Then Bloco = "H"
                        Dim Vlr = row.Try(Of Double)("Valor", 0)
                        Dim fkClassi As Integer = row.Try("FK_ClassificacaoEconomica", 0)
                        Dim DescrClass As String = row.Try(Of String)("ClassificacaoEconomica", "")


                        ' A row whose bloco or classification has no template line is skipped, so
                        ' its value is not carried over.
                        If dia.ContainsKey(Bloco) Then
                            Dim linhaExis = dia(Bloco).FirstOrDefault(Function(l) l.FK_ClassificacaoEconomica = fkClassi)

                            If linhaExis IsNot Nothing Then
                                ' The initial POC entries are built into the matched line's
                                ' _RegistosPOCInicial list, and that list is what is validated and
                                ' later saved.
                                CreateLancamentosPOCOrcamentoDespesaInicial_2018(IDEscola, AnoAtual, DataMovimento, Vlr,
                                                                         fkFonteFinanciamento, fkAtividade, fkClassi, DescrClass,
                                                                         linhaExis._RegistosPOCInicial)
                                linhaExis.Valor_Orcamentado = Vlr

                                'ALTERACAO REGRAS ASSOCIADAS A OCORRECNICA sera logo avisador
                                'na validacao do Orcamento !!!! a fase que vem depois
                                Dim lstContasNoBlind = linhaExis._RegistosPOCInicial.Select(Function(x) x._ContaPOC).Distinct.ToList

                                ' Each distinct account in the line's entries is checked against
                                ' the current year's chart.
                                Dim lstErrosPoc = New ValidacaoService().CheckContasPocValidas(AnoAtual, lstContasNoBlind)

                                'se não correr bem a validacao retornamos ao que estava do orcamento original
                                If lstErrosPoc.Count > 0 Then
                                    Dim msgAlert = "Fólio '" & TipoFolio & "' Classificação '" & DescrClass & "' " &
                                    vbNewLine & "Contas Inválidas: " & vbNewLine & String.Join(vbNewLine, lstErrosPoc)

                                    lstErros.Add(msgAlert)
                                    linhaExis._RegistosPOCInicial.RemoveAll(Function(x) x._PKLancamentoConta <= 0)
                                    linhaExis.Valor_Orcamentado = 0
                                End If

                            Else
                                'linha não existe de todo????
                            End If
                        Else
                            'bloco nao existe de todo?????
                            'NAO POSSO SAVAR e manter consistencia de estrutura do ano anterior esse defice de linhas no ano nterior 

                        End If
                    Next

                    ' A budget is kept only if some line has a positive value; one whose values
                    ' are all zero or negative is dropped.
                    Dim ExistSonvalues = dia.Values.Any(Function(x) x.Any(Function(y) y.Valor_Orcamentado > 0))

                    'só insere o novo orcamento
                    If ExistSonvalues Then dctOrc.Add(csv, dia)

                End If
                index = index + 1

            Next


            For Each orc In dctOrc.Keys
                'verifica se exista um novo orcamento já gravado procede de forma diferente consoante é uma despesa ou receita
                'Saveorcamento()'a fonte e a atividade e a rubrica já tratadas.
                Dim fkOrc = OrcService.GetPKOrcamentosDespesa(IDEscola, AnoAtual, orc._FKFolio)
                ' If a budget already exists for this folio it is left untouched, so a repeated
                ' run does not duplicate budgets per folio.
                If fkOrc <> 0 Then Continue For
                fkOrc = OrcService.SaveOrcamentoDespesa(0, IDEscola, AnoAtual, orc.FK_Atividade, orc.fk_FonteFinanciamento,
                                          orc._FKFolio, False, UtilizadorLOG, False)
                ' A returned PK of 0 means the budget was not created, and its lines are skipped.
                If fkOrc = 0 Then Continue For

                'save LIinhas classfifcaoAno
                For Each cle As String In dctOrc(orc).Keys
                    ' Every template line is saved, including zero-valued ones, with its bloco
                    ' taken from the dictionary key.
                    For Each linha In dctOrc(orc)(cle)
                        Dim newValorLn = New E_OrcamentoValores(0) With {
                            .FK_Orcamento = fkOrc,
                            .FK_ClassificacaoEconomica = linha.FK_ClassificacaoEconomica,
                            .ClassificacaoEconomica = linha.Classificacao_Economica,
                            .Descricao = linha.Classif_Descricao,
                            .Bloco = cle,
                            .Valor = linha.Valor_Orcamentado
                        }
                        ' Save must run before the next call, which reads PK_OrcamentoValor to
                        ' link the POC entries to this value line.
                        newValorLn.Save(UtilizadorLOG)

                        'Save LinhaAnual Classificacao Economica
                        SaveLancamentoPOCOrcamentoDespesa_2018(IDEscola, AnoAtual, newValorLn.PK_OrcamentoValor,
                                                               linha._RegistosPOCInicial, UtilizadorLOG,
                                                               New List(Of DTOLancamentoContaPOC))
                    Next

                Next

            Next

            ' An empty string means no validation errors, the same result as the early returns.
            Return String.Join(vbNewLine, lstErros)
        End Function

    End Class

End Namespace
