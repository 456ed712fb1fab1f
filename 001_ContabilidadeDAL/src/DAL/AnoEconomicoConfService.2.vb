' Runs one-off data migrations on the accounting database when an economic year is opened.
' CheckUpdatesNovoAno_2018 merges revenue sub-codes into one kept row and moves their budget
' amounts onto it, swaps one expense classification for a more detailed one, retires zero-valued
' revenues of one funding source, and creates new classifications and revenue headings. Rows are
' retired rather than deleted: their year and foreign keys are negated and FK_Escola is set to -1,
' so queries on the positive year skip them. ColocaNovasClassificacoes_2017 inserts or refreshes
' per-year classification rows, and CreateNovoAno_TabelaAnoEconomico adds a zero-balance year
' record before calling UpdateSaldosIniciais.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL

    Partial Public Class AnoEconomicoConfService

#Region "Methods"

        ''' <summary>
        ''' Each step's SQL hard-codes 2018. NovoAno reaches only the rubric 123 creation and the
        ''' building of the funding-source code list at the end.
        ''' </summary>
        Public Sub CheckUpdatesNovoAno_2018(ByVal NovoAno As Integer, LogUtilizadorIP As String)
            ' The audit name written to ModifiedBy and CreatedBy is the U.N.A- prefix plus the
            ' caller's IP text, cut by Left to at most 50 characters.
            Dim UtilizadorLOG As String = Left("U.N.A-" & LogUtilizadorIP, 50)
            Dim StrSQL As String
            '
            StrSQL = "SELECT * FROM "
            StrSQL &= "D_ReceitasEstado "
            ' Picks the six suffixed variants of one revenue code for 2018. The AE variant is kept
            ' and the other five are merged into it.
            StrSQL &= "WHERE (AnoEconomico = 2018) AND (Rubrica IN ('06.03.01.01.10.AE', '06.03.01.01.10.DI', '06.03.01.01.10.BM', '06.03.01.01.10.AL', '06.03.01.01.10.SE', '06.03.01.01.10.LE')) "
            Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)
            Dim PKs As New List(Of Integer)
            Dim PKMantem As Integer = 0
            For Each rw As DataRow In Dt.Rows
                Dim PKReceita As Integer = rw.Try("PK_ReceitaEstado", 0)
                Dim RubricaReceita As String = rw.Try("Rubrica", "")
                ' If more than one AE row exists, the last one read wins. Every non-AE row goes to
                ' the list to be retired.
                If RubricaReceita = "06.03.01.01.10.AE" Then
                    PKMantem = PKReceita
                Else
                    PKs.Add(PKReceita)
                End If
            Next
            ' Nothing changes unless both a kept AE row and at least one other variant were found.
            ' With no AE row, PKMantem stays 0 and the block is skipped.
            If PKs.Count > 0 AndAlso PKMantem <> 0 Then
                '---- Colocar classificação dos SASE e FD com o AE
                StrSQL = "UPDATE D_ReceitasEstado SET Rubrica = '06.03.01.01.10', Designacao = 'Administração Central DGESTE', Abreviatura = 'DGESTE', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_ReceitaEstado =  @PKManter) "
                ' The kept row drops its suffix and takes the base code with a new designation and
                ' abbreviation. That base code is also what the zero-value clean-up further down
                ' excludes.
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKManter", PKMantem))
                '---- Eliminar os outros SASE e FD
                StrSQL = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2018, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG " &
                        " WHERE (PK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") "
                ' Retired rows get FK_Escola -1, year -2018 and a negated funding-source key, so 7
                ' becomes -7. The AnoEconomico = 2018 filters below then stop matching them.
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
                '---- Colocar a soma das SASE e FD no AE
                Dim soma As Double
                '---- Obter o ValorTotal das rubricas
                StrSQL = "SELECT Coluna, SUM(Valor) AS Total FROM D_RubricasOrcamentais WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") GROUP BY Coluna "
                ' The sub-codes' budget lines must be summed here, before they are retired below.
                ' Once their year and FK_ReceitaEstado are negated, this query no longer finds
                ' them. Each column's total goes only to the AE budget lines of the same column.
                soma = 0.0
                Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)
                For Each rwTotal As DataRow In Dt.Rows
                    soma = rwTotal.Try("Total", 0.0)

                    ' Each column's total is inlined into the SQL, and Replace turns a comma
                    ' decimal separator from the current culture into a point, so 25,125 becomes
                    ' 25.125. The 1E-12 added before ROUND(…,2) nudges a value sitting just below
                    ' a half cent upward; for example, 100 + 25.125 gives ROUND(125.125000000001,
                    ' 2) = 125.13.
                    StrSQL = "UPDATE D_RubricasOrcamentais SET Valor = ROUND(Valor + " & Replace(soma, ",", ".") & " + 0.000000000001 ,2), ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                            " WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado =  @PKManter) AND (Coluna = @Coluna) "
                    ' Coluna comes from the grouped row, so a total lands only on the kept row's
                    ' budget line of that same column. If the kept row has no line for a column,
                    ' the UPDATE matches nothing and that column's total is not carried over.
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKManter", PKMantem), SQL.Parameter("Coluna", rwTotal.Try("Coluna", 0)))
                Next
                '------ Eliminar as rubricas das SASE e FD
                StrSQL = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2018, FK_ReceitaEstado = -1 * FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                        " WHERE (FK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") "
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            End If
            '-------------------------------------
            '
            StrSQL = "SELECT * FROM "
            StrSQL &= "D_ReceitasEstado "
            ' Same merge pattern for a second revenue code with three variants, with AE kept.
            ' Unlike the first block, the kept row only loses its suffix and keeps its designation
            ' and abbreviation.
            StrSQL &= "WHERE (AnoEconomico = 2018) AND (Rubrica IN ('06.05.01.01.10.AE', '06.05.01.01.10.RF', '06.05.01.01.10.BM')) "
            Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)
            ' The list and the kept key are reset because both carry over from the first block.
            ' Without the reset, the first block's PKs would be retired again, and PKMantem would
            ' keep the earlier kept row when no AE variant is found here.
            PKs = New List(Of Integer)
            PKMantem = 0
            For Each rw As DataRow In Dt.Rows
                Dim PKReceita As Integer = rw.Try("PK_ReceitaEstado", 0)
                Dim RubricaReceita As String = rw.Try("Rubrica", "")
                If RubricaReceita = "06.05.01.01.10.AE" Then
                    PKMantem = PKReceita
                Else
                    PKs.Add(PKReceita)
                End If
            Next
            If PKs.Count > 0 AndAlso PKMantem <> 0 Then
                '---- Colocar classificação do RF
                StrSQL = "UPDATE D_ReceitasEstado SET Rubrica = '06.05.01.01.10', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                        " WHERE (PK_ReceitaEstado =  @PKManter) "
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKManter", PKMantem))
                '---- Eliminar os outros RF
                StrSQL = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2018, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                        " WHERE (PK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") "
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
                '---- Colocar a soma dos RF no RF
                Dim soma As Double
                '---- Obter o ValorTotal das rubricas
                StrSQL = "SELECT Coluna, SUM(Valor) AS Total FROM D_RubricasOrcamentais WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") GROUP BY Coluna"
                soma = 0.0
                Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)
                For Each rwTotal As DataRow In Dt.Rows
                    soma = rwTotal.Try("Total", 0.0)

                    ' Same culture-safe inlining and 1E-12 rounding nudge as the first block,
                    ' applied per column to the kept RF row.
                    StrSQL = "UPDATE D_RubricasOrcamentais SET Valor = ROUND(Valor + " & Replace(soma, ",", ".") & " + 0.000000000001 ,2), ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                            " WHERE (AnoEconomico = 2018) AND (FK_ReceitaEstado =  @PKManter) AND (Coluna = @Coluna) "
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKManter", PKMantem), SQL.Parameter("Coluna", rwTotal.Try("Coluna", 0)))
                Next
                '------ Eliminar as rubricas dos RF
                StrSQL = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2018, FK_ReceitaEstado = -1 * FK_ReceitaEstado , ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                        " WHERE (FK_ReceitaEstado IN  " & UtilService.BuildIN(PKs, "") & ") "
                SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            End If

            ' Calls the helper for account codes 211, 212, 213, 2181, 2182 and 2183, each with the
            ' same 0 argument, audit name and year 2018.
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("211", 0, UtilizadorLOG, 2018)
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("212", 0, UtilizadorLOG, 2018)
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("213", 0, UtilizadorLOG, 2018)
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2181", 0, UtilizadorLOG, 2018)
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2182", 0, UtilizadorLOG, 2018)
            ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("2183", 0, UtilizadorLOG, 2018)

            '--- Substituir a classificação 01.02.04 pela 01.02.04 A0/A1
            Dim PKClassifNovo As Integer = 0
            ' Looks up the detailed 01.02.04 classification with alinea A0 and sub-alinea A1, and
            ' GROUP BY only collapses duplicate keys. The first row's key is used; if none exists,
            ' PKClassifNovo stays 0 and the whole swap is skipped.
            Dim SQLClassif As String = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = '01') AND (Classif2 = '02') AND (Classif3 = '04') "
            SQLClassif &= "AND (Classificacao = '01.02.04') AND (Alinea = 'A0') AND (SubAlinea = 'A1') "
            SQLClassif &= "GROUP BY PK_ClassificacaoEconomica "
            Dim DtClassif As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLClassif, SQL.EmptyParam)
            If DtClassif.Rows.Count > 0 Then PKClassifNovo = DtClassif.Rows(0).Try("PK_ClassificacaoEconomica", 0)
            If PKClassifNovo <> 0 Then
                Dim PKsAntigos As New List(Of Integer)
                ' The old entries are those with alinea and sub-alinea either blank or '00', so
                ' both spellings count as having no alinea.
                SQLClassif = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classificacao = '01.02.04') AND (Alinea IN ('','00')) AND (SubAlinea IN ('','00')) "
                SQLClassif &= "GROUP BY PK_ClassificacaoEconomica "
                DtClassif = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLClassif, SQL.EmptyParam)
                For Each rw As DataRow In DtClassif.Rows
                    PKsAntigos.Add(rw.Try("PK_ClassificacaoEconomica", 0))
                Next
                If PKsAntigos.Count > 0 Then
                    SQLClassif = "SELECT PK_ClassificacaoEcAnoEc "
                    SQLClassif &= "FROM D_ClassificacaoEcAnoEc "
                    ' Only in-use year rows from 2018 onward are retired, each by negating its
                    ' classification key and its year, so 2019 becomes -2019.
                    SQLClassif &= "WHERE (AnoEconomico >= 2018) AND (EmUso <> 0) AND (FK_Classificacao_Economica IN " & UtilService.BuildIN(PKsAntigos, "") & ") "
                    DtClassif = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLClassif, SQL.EmptyParam)
                    For Each rw As DataRow In DtClassif.Rows
                        Dim PKClassifAnoEc As Integer = rw.Try("PK_ClassificacaoEcAnoEc", 0)
                        Dim SQLAnoEc As String = "UPDATE D_ClassificacaoEcAnoEc SET FK_Classificacao_Economica = -1 * FK_Classificacao_Economica, AnoEconomico = -1 * AnoEconomico, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_ClassificacaoEcAnoEc = @PK) "
                        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLAnoEc, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PK", PKClassifAnoEc))
                    Next

                    ' One year row for the new classification is inserted, for 2018 with block P,
                    ' after the loop and only when old classifications were found. Later years
                    ' retired above get no replacement row here.
                    SQLClassif = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                    SQLClassif &= "VALUES (@PKClassifNovo, 2018, 'P', 1, GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG) ;"
                    SQL.X(SubsonicProviderHelpers.Contabilidade, SQLClassif, SQL.Parameter("PKClassifNovo", PKClassifNovo), SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

                    ' Budget values of 2018 or later that point at an old classification are
                    ' retired. Each is replaced on the same budget by a row for the new
                    ' classification with Valor 0, so the old amount is not carried into the new
                    ' row.
                    SQLClassif = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.FK_Orcamento "
                    SQLClassif &= "FROM E_OrcamentoValores INNER JOIN "
                    SQLClassif &= "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento "
                    SQLClassif &= "WHERE (E_Orcamento.AnoEconomico >= 2018) AND (E_OrcamentoValores.FK_ClassificacaoEconomica IN " & UtilService.BuildIN(PKsAntigos, "") & ") "
                    DtClassif = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLClassif, SQL.EmptyParam)
                    For Each rw As DataRow In DtClassif.Rows
                        Dim PKOrcamentoValor As Integer = rw.Try("PK_OrcamentoValor", 0)
                        Dim FKOrcamento As Integer = rw.Try("FK_Orcamento", 0)
                        ' Negating FK_Orcamento detaches the old value from its budget before the
                        ' replacement is inserted with the positive FKOrcamento.
                        Dim SQLOrcamento As String = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, FK_ClassificacaoEconomica = -1 * FK_ClassificacaoEconomica, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_OrcamentoValor = @PKOV) "
                        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLOrcamento, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKOV", PKOrcamentoValor))
                        SQLOrcamento = "INSERT INTO E_OrcamentoValores (FK_Orcamento, FK_ClassificacaoEconomica, Bloco, ClassificacaoEconomica, Descricao, Valor, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        SQLOrcamento &= "VALUES (@FKOrcamento, @PKClassifNovo, 'P', '01.02.04', 'Ajudas de custo', 0, GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG)"
                        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLOrcamento, SQL.Parameter("FKOrcamento", FKOrcamento), SQL.Parameter("PKClassifNovo", PKClassifNovo), SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
                    Next
                End If
            End If

            '--- Criar Rúbrica 123
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "07.01.07.01.10", "Produtos Alimentares e Bebidas (Bufete)", "PAB-Bufete", NovoAno, UtilizadorLOG)

            '---- Obter PK da FF
            Dim pkFF As Integer = New TabelasService().GetPKFonteFinanciamentoPeloNumero(2018, FFService.GetFF_119(2018, ""))
            ' pkFF is the key of funding source 119 for 2018. A value of 0 means it was not found,
            ' and the clean-up is skipped.
            If pkFF <> 0 Then

                '----------------------------
                StrSQL = "SELECT PK_ReceitaEstado, PK_RubricaOrcamental " &
                      "FROM D_ReceitasEstado INNER JOIN " &
                      "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado " &
                      "WHERE (D_ReceitasEstado.AnoEconomico = 2018) AND (D_ReceitasEstado.FK_FonteFinanciamento = " & pkFF & ") AND (D_ReceitasEstado.Rubrica <> '06.03.01.01.10') AND (D_RubricasOrcamentais.Valor = 0)"
                Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)
                For Each rw As DataRow In Dt.Rows

                    Dim PK_ReceitaEstado As Integer = rw.Try("PK_ReceitaEstado", 0)
                    Dim PK_RubricaOrcamental As Integer = rw.Try("PK_RubricaOrcamental", 0)

                    ' The AnoEconomico = 2018 condition guards the revenue update. If a revenue
                    ' has two zero-valued lines, the second pass finds its year already negated
                    ' and changes nothing, while each budget line is still retired by its own key.
                    StrSQL = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -1*AnoEconomico, FK_FonteFinanciamento = -1*FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                    " WHERE (PK_ReceitaEstado = @PKReceita) AND (AnoEconomico = 2018) "
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKReceita", PK_ReceitaEstado))

                    StrSQL = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -1*AnoEconomico, FK_ReceitaEstado = -1* FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG" &
                    " WHERE (PK_RubricaOrcamental = @PKRubOrc) "
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PKRubOrc", PK_RubricaOrcamental))
                Next

            End If

            '--- Criar as novas classificações económicas
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais escolares", "M0", "00", 2018, UtilizadorLOG, "B")

            '-- Criar novas ClassifEconomicas + 2 Prog
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Norte", "B1", "00", 2018, UtilizadorLOG, "G")
            ' The five regional entries share code 04.05.01B and differ only in description and
            ' alinea, B1 to B5.
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Centro", "B2", "00", 2018, UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Lisboa", "B3", "00", 2018, UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Algarve", "B4", "00", 2018, UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "05", "01B", "04.05.01B", "Descentralização Alentejo", "B5", "00", 2018, UtilizadorLOG, "G")

            ' Both entries share one description but differ in code and alinea: 15A with A0, and
            ' 15B with B0.
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15A", "02.02.15A", "Formaçao - Docente", "A0", "00", 2018, UtilizadorLOG, "G")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "15B", "02.02.15B", "Formaçao - Docente", "B0", "00", 2018, UtilizadorLOG, "G")

            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "10D", "02.02.10D", "Transportes - Exames", "D0", "00", 2018, UtilizadorLOG, "A")

            ' The three cycle-specific entries sit under the same 02.01.20M code as the general
            ' one above, told apart by alineas M1 to M3 against M0.
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 1º Ciclo", "M1", "00", 2018, UtilizadorLOG, "B")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 2º Ciclo", "M2", "00", 2018, UtilizadorLOG, "B")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "01", "20M", "02.01.20M", "Manuais Escolares - 3º Ciclo", "M3", "00", 2018, UtilizadorLOG, "B")

            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "09R", "07.01.09R", "Equipamento administrativo - Reprografia", "R0", "00", 2018, UtilizadorLOG, "S/B")

            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09B", "02.02.09B", "Avença / CTT", "B0", "00", 2018, UtilizadorLOG, "C")

            ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "14", "02.02.14", "Estudos, pareceres, projetos e consultadoria", "00", "00", 2018, UtilizadorLOG, "G")

            '--- Criar Nova Ff
            '--- Criar RubricaReceita com MapeamentoCCisponibilizado pela DGESTE no final do Ano anterior
            Dim lstFFs As List(Of String) = {FFService.GetFF_113(NovoAno, ""), FFService.GetFF_119(NovoAno, ""), FFService.GetFF_121(NovoAno, ""), FFService.GetFF_123(NovoAno, ""),
                                             FFService.GetFF_129(NovoAno, ""), FFService.GetFF_243(NovoAno, ""), FFService.GetFF_282(NovoAno, ""), FFService.GetFF_288(NovoAno, ""),
                                             FFService.GetFF_121(NovoAno, "019"), FFService.GetFF_123(NovoAno, "019"), FFService.GetFF_129(NovoAno, "019"),
                                             FFService.GetFF_243(NovoAno, "019"), FFService.GetFF_288(NovoAno, "019")}.ToList
            ' Each code gets the 16.01.03.01.10 revenue heading, created for 2018 even though the
            ' codes were built for NovoAno.
            For Each FF As String In lstFFs
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FF, 5, "16.01.03.01.10", "Saldo Orçamental na Posse do Serviço (ME)", "Saldo P. Serviço", 2018, UtilizadorLOG)
            Next


        End Sub

        ''' <summary>
        ''' For each classification in L, finds its key in the catalogue and makes sure a year row
        ''' for Ano exists, marked in use with the mapped block. The row is inserted when missing
        ''' and updated when present.
        ''' </summary>
        Public Sub ColocaNovasClassificacoes_2017(ByVal L As List(Of DTOClassificacaoEconomica), ByVal Ano As Integer, ByVal UtilizadorLog As String)

            Dim StrSQL As String
            '---- Colocar o dicionário na memória para validar
            StrSQL = "SELECT PK_ClassificacaoEconomica, Classif1, Classif2, Classif3, Classificacao, Descricao, " &
                          "CASE WHEN (Alinea = '') THEN '00' ELSE Alinea END AS Alinea, CASE WHEN (SubAlinea = '') THEN '00' ELSE SubAlinea END AS SubAlinea FROM D_ClassificacaoEconomica"
            ' The whole catalogue is loaded once and filtered in memory for each item instead of
            ' queried per classification.
            Dim Dicionário As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)

            For Each _
                NovaClassif As DTOClassificacaoEconomica In L

                ' DataTable.Select matches all five parts. When several rows match, the first
                ' one's key is used; items with no match are skipped without any write.
                Dim linhas() As DataRow = Dicionário.Select("Classif1 = '" & NovaClassif.Classif_1Parte & "' AND Classif2 = '" & NovaClassif.Classif_2Parte & "' AND Classif3 = '" & NovaClassif.Classif_3Parte & "' AND Alinea = '" & NovaClassif.Classif_Alinea & "' AND SubAlinea = '" & NovaClassif.Classif_SubAlinea & "'")
                If linhas IsNot Nothing AndAlso linhas.Count > 0 Then
                    Dim PK As Integer = linhas(0).Try("PK_ClassificacaoEconomica", 0)
                    '--- Se não existir, tenho de postar em D_ClassificacaoAnoEconomico
                    StrSQL = "SELECT PK_ClassificacaoEcAnoEc FROM D_ClassificacaoEcAnoEc WHERE (FK_Classificacao_Economica = @FKClassif) AND (AnoEconomico = @Ano) GROUP BY PK_ClassificacaoEcAnoEc"
                    Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("FKClassif", PK), SQL.Parameter("Ano", Ano))
                    ' Block H is stored as S/B, a Nothing block as an empty string, and any other
                    ' value as given, so G stays G.
                    Dim Bloco As String = If(NovaClassif.Classif_Bloco = "H", "S/B", If(NovaClassif.Classif_Bloco, ""))
                    ' With no year row yet for this classification and Ano, one is inserted as in
                    ' use. Otherwise the first found row has its block and EmUso refreshed, so
                    ' running again does not add duplicate rows.
                    If DT.Rows.Count = 0 Then
                        StrSQL = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        StrSQL &= "VALUES (" & PK & ", " & Ano & ", @Bloco, 1, GETDATE(), @UtilizadorLog, GETDATE(), @UtilizadorLog) "

                    Else
                        Dim ID As Integer = DT.Rows(0).Try("PK_ClassificacaoEcAnoEc", 0)

                        StrSQL = "UPDATE D_ClassificacaoEcAnoEc SET Bloco = @Bloco , EmUso = 1, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLog" &
                          " WHERE (PK_ClassificacaoEcAnoEc = " & ID & ") "
                    End If
                    SQL.X(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.Parameter("UtilizadorLog", UtilizadorLog), SQL.Parameter("Bloco", Bloco))
                Else
                    '----         Não existe--
                    Dim s As String = ""
                End If

            Next

        End Sub


        ''' <summary>
        ''' Creates the year record for AnoNovo unless one already exists, then fills its opening
        ''' balances from AnoAnterior.
        ''' </summary>
        Private Sub CreateNovoAno_TabelaAnoEconomico(
                  ByVal IDEscola As Integer, ByVal AnoAnterior As Integer, ByVal AnoNovo As Integer, LogUtilizadorIP As String, ByVal UsaSase As Boolean)

            ' The constructor loads by the Ano column alone, not by school. When a record for that
            ' year is found, IsNew is False and the method returns without changes.
            Dim AnoNovo_DBR As New DALContab.D_AnoEconomico(DALContab.D_AnoEconomico.Columns.Ano, AnoNovo)
            If Not AnoNovo_DBR.IsNew Then Return

            ' The new record starts inactive, with every opening-balance field at 0, so
            ' UpdateSaldosIniciais receives a zeroed row to fill.
            Dim AnoNovo_DBR_New As New DALContab.D_AnoEconomico(0)
            AnoNovo_DBR_New.FK_Escola = IDEscola
            AnoNovo_DBR_New.Ano = AnoNovo
            AnoNovo_DBR_New.Ativo = False
            AnoNovo_DBR_New.SaldoInicial = 0
            AnoNovo_DBR_New.SaldoInicialEmDeposito = 0
            AnoNovo_DBR_New.SaldoInicialEmNumerario = 0
            AnoNovo_DBR_New.Coluna3SaldoInicial = 0
            AnoNovo_DBR_New.Coluna4SaldoInicial = 0
            AnoNovo_DBR_New.Coluna5SaldoInicial = 0
            AnoNovo_DBR_New.Coluna6SaldoInicial = 0
            AnoNovo_DBR_New.Coluna7SaldoInicial = 0
            AnoNovo_DBR_New.SaldoInicialDebito = 0
            AnoNovo_DBR_New.SaldoInicialCredito = 0
            ' The audit name is "Novo Ano", the year and the caller's IP text, cut by Mid to 50
            ' characters.
            AnoNovo_DBR_New.Save(Mid("Novo Ano " & AnoNovo & "-" & LogUtilizadorIP & "", 1, 50))

            ' Runs after Save so that PK_AnoEconomico carries the saved record's key. The final
            ' argument is passed as False.
            UpdateSaldosIniciais(AnoNovo_DBR_New.PK_AnoEconomico, IDEscola, AnoAnterior, AnoNovo, "Novo Ano " & AnoNovo & "", LogUtilizadorIP, UsaSase, False)


        End Sub

#End Region

    End Class

End Namespace
