' Runs the one-off data updates for opening a new budget year. It creates funding sources and
' their revenue rubrics, renames revenue codes ending in '.10' to '.13' in three tables, and takes
' classification 02.02.15 out of use. It then has blocks suggested, creates the 095/096 measure
' sources and their configuration rows, runs a rubric migration, and rewrites the display order of
' funding sources. Every step shares one audit string, which is written to ModifiedBy or passed to
' the creation helpers. Steps that read data written by earlier steps depend on the order of the
' calls.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports Galmelio.PortalBaseModels.Enums
Imports GalmelioDal.Extensions
Imports TribunalContasModels.ContabilidadeModels
Imports ContabilidadeDAL.DAL.ContabilidadeJoinsSelects
Imports Galmelio.PortalBaseModels
Imports System.Text
Imports ContabilidadeDAL.DAL.AnoEconomicoConfService
Imports Galmelio.PortalBaseModels.Extensions

Namespace DAL

    Partial Public Class AnoEconomicoConfService2

#Region "UPDATES - Ano Novo Orçamenal"

        ''' <summary>
        ''' Takes the year being opened and the caller's IP, and works only through shared helpers
        ''' and direct SQL on the Contabilidade connection. Nothing is returned, and a failing call
        ''' stops the remaining steps.
        ''' </summary>
        Public Sub CheckUpdatesNovoAno_2020(NovoAno As Integer, LogUtilizadorIP As String)
            ' A year whose text is longer than four characters ends the method before anything is
            ' written. For example, 20201 and -2020 are both five characters and exit, while 2020
            ' continues.
            If CStr(NovoAno).Length > 4 Then Exit Sub

            ' The audit user is "NA2020-" followed by the IP, cut to 50 characters. A 45-character
            ' IP gives 52 characters, which are trimmed to 50, and shorter values are kept whole.
            Dim UtilizadorLOG As String = Left("NA2020-" & LogUtilizadorIP, 50)


            ' Funding source 121 is created first, and the rubric calls that follow all pass that
            ' same code for the year.
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121", NovoAno, UtilizadorLOG, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Saldo P. Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "15.01.01.CT.00", "Rep. não abatidas nos pagamentos - Capital", "Rep. N/ Abatidas", NovoAno, UtilizadorLOG)
            'OPROG-521: Nova rubrica FF (013)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ' The same four balance rubrics, service and treasury crossed with current and
            ' capital, are repeated for sources 119 and 113/017 below.
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)

            ' This code already ends in '.13', so the '.10' rename further down does not touch it.
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.01.13", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)

            ' Source 119 gets its own recovery rubric, but with the short label "Rep. N/ Abatidas"
            ' instead of the one used for 121.
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("119", NovoAno, UtilizadorLOG, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Rep. N/ Abatidas", NovoAno, UtilizadorLOG)
            'OPROG-521 Nova rubrica FF (017)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)
            'OPROG-533 Outras1.A
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.OD.00", "Transferências Correntes - Administração Central - Estado", "Admin. Central", NovoAno, UtilizadorLOG)

            ' GetFF_113 computes the source code from the year and "017", and it is called again
            ' for each rubric rather than stored once.
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento(FFService.GetFF_113(NovoAno, "017"), NovoAno, UtilizadorLOG, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, "017"), 5, "15.01.01.CS.00", "Reposições Não Abatidas nos Pagamentos - Receitas Consignadas - Saldos das Escolas - RNAP", "Saldo P. Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, "017"), 5, "16.01.03.CS.00", "Saldo - Na posse do serviço - Correntes", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, "017"), 5, "16.01.03.CT.00", "Saldo - Na posse do serviço - Capital", "Saldo P/ Serviço", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, "017"), 5, "16.01.05.CS.00", "Saldo - Na posse do tesouro - Correntes", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, "017"), 5, "16.01.05.CT.00", "Saldo - Na posse do tesouro - Capital", "Saldo P/ Tesouro", NovoAno, UtilizadorLOG)

            ' The selected keys are only used to test whether any state revenue rubric of the year
            ' ends in '.10'. If none does, the two dependent updates below are skipped as well,
            ' even when their own tables still hold '.10' codes.
            Dim strSQL As String = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (RIGHT(Rubrica, 3) = '.10') AND (AnoEconomico = @NovoAno) "
            Dim Dt As DataTable = SQL.Q(Contabilidade, strSQL, SQL.Parameter("NovoAno", NovoAno))
            If Dt.Rows.Count > 0 Then
                strSQL = "UPDATE D_ReceitasEstado SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (AnoEconomico = @NovoAno) AND (RIGHT(Rubrica, 3) = '.10') "
                SQL.Q(Contabilidade, strSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("NovoAno", NovoAno))
                ' The value rows carry no year filter here, so the join to E_OrcamentoReceita
                ' limits the rename to budgets of the new year.
                strSQL = "UPDATE E_OrcamentoReceitaValores SET Rubrica = LEFT(Rubrica, LEN(Rubrica) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG "
                strSQL += "FROM E_OrcamentoReceita INNER JOIN "
                strSQL += "E_OrcamentoReceitaValores ON E_OrcamentoReceita.PK_OrcamentoReceita = E_OrcamentoReceitaValores.FK_OrcamentoReceita "
                strSQL += "WHERE (E_OrcamentoReceita.AnoEconomico = @NovoAno) AND (RIGHT(Rubrica, 3) = '.10') "
                SQL.Q(Contabilidade, strSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("NovoAno", NovoAno))

                ' Unpaid revenue stores the code in ClassificacaoReceita, and it is renamed with
                ' the same rule and year filter.
                strSQL = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = LEFT(ClassificacaoReceita, LEN(ClassificacaoReceita) - 3) + '.13', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (AnoEconomico = @NovoAno) AND (RIGHT(ClassificacaoReceita, 3) = '.10') "
                SQL.Q(Contabilidade, strSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("NovoAno", NovoAno))
            End If
            ' This runs before the query below, so any classifications it creates for the year are
            ' already there when the in-use rows are selected.
            CheckClassifEconomicaEmFalta(1, NovoAno, True, UtilizadorLOG)   '# AQUI SE CRIAM NOVAS CLASSIFICAÇÕES (em Falta) # <----

            '#### OPROG-1207 ####
            'Remover Blocos Inexistente para as classificações Económicas em uso para o Subsetor 'Administração Central' e Classificação Económica  '02.02.15' 
            '## Subsector = 1   '02 Transferências Correntes
            '## Classif1 = 02
            '## Classif2 = 02
            '## Classif3 = 15
            strSQL = "SELECT D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
            strSQL += "FROM D_ClassificacaoEconomica INNER JOIN "
            strSQL += "D_ClassificacaoEcAnoEc ON D_ClassificacaoEconomica.PK_ClassificacaoEconomica = D_ClassificacaoEcAnoEc.FK_Classificacao_Economica "
            ' The filter matches the heading row of 02.02.15 for the year. An Alinea or SubAlinea
            ' that is NULL counts as empty, and an EmUso that is NULL counts as 0, so it is not in
            ' use. GROUP BY leaves one key per year row.
            strSQL += "WHERE (D_ClassificacaoEcAnoEc.AnoEconomico = @NovoAno) AND (D_ClassificacaoEconomica.Classif1 = '02') AND (D_ClassificacaoEconomica.Classif2 = '02') AND "
            strSQL += "(D_ClassificacaoEconomica.Classif3 = '15') AND (ISNULL(D_ClassificacaoEconomica.Alinea, '') = '') AND (ISNULL(D_ClassificacaoEconomica.SubAlinea, '') = '') AND "
            strSQL += "(ISNULL(D_ClassificacaoEcAnoEc.EmUso, 0) <> 0) "
            strSQL += "GROUP BY D_ClassificacaoEcAnoEc.PK_ClassificacaoEcAnoEc "
            Dt = SQL.Q(Contabilidade, strSQL, SQL.Parameter("NovoAno", NovoAno))
            ' Each matched row is updated on its own by key, setting it not in use with an empty
            ' block and stamping it with the audit user.
            For Each row As DataRow In Dt.Rows
                Dim PK As Integer = row.Try("PK_ClassificacaoEcAnoEc", 0)
                strSQL = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = 0, Bloco = '', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_ClassificacaoEcAnoEc = @PK) "
                SQL.X(Contabilidade, strSQL, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("PK", PK))
            Next

            '#### OPROG-1207 ####
            Dim CES As New ClassificacaoEconomicaService
            ' This runs after the loop, so the rows just left without a block are already in that
            ' state when blocks are suggested.
            CES.CheckClassificacoes_Blocos(NovoAno, 1, UtilizadorLOG)   '# Sugere novo Bloco para as Classificações Economincas visíveis (ainda não atribuidas (sem bloco) ou com Bloco inexistente) 

            '# MEDIDAS OE2021
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("111095", NovoAno, UtilizadorLOG, 0)
            ' Each measure source is the base source followed by the measure number, for example
            ' 111 plus 095 gives 111095. CriaRubricasReceita receives both codes, and the same
            ' pattern repeats for 121, 123 and 129.
            CriaRubricasReceita("111", "111095", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("111096", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("111", "111096", NovoAno, UtilizadorLOG)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121095", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("121", "121095", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121096", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("121", "121096", NovoAno, UtilizadorLOG)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("123095", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("123", "123095", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("123096", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("123", "123096", NovoAno, UtilizadorLOG)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129095", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("129", "129095", NovoAno, UtilizadorLOG)
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129096", NovoAno, UtilizadorLOG, 0)
            CriaRubricasReceita("129", "129096", NovoAno, UtilizadorLOG)

            '# NOVAS MEDIDAS / EPC's
            ActualizacoesFuncoes.CriaNovoRegistoTabela_ConfiguracoesFC(NovoAno, 95, "12211", "Medida 095", UtilizadorLOG)
            ' Configuration numbers 95 and 96 line up with the 095 and 096 suffixes of the measure
            ' sources created above.
            ActualizacoesFuncoes.CriaNovoRegistoTabela_ConfiguracoesFC(NovoAno, 96, "12211", "Medida 096", UtilizadorLOG)

            ' The migration runs only after every source and rubric of the year has been created.
            RunMigrationRubricasReceita_Ano_X(NovoAno, UtilizadorLOG)

            '# Update D_FonteFinanciamento Ordenacao Field => [Ordenacao]
            Dim OrdenacaoFF As New Dictionary(Of Integer, Integer)
            ' Keys are NumFonteFinanciamento values and values are sort positions spaced by 10,
            ' with each derived source right after its base, for example 113 gets 40 and 113017
            ' gets 50. Add throws on a repeated key, which would stop the method before any order
            ' is written.
            OrdenacaoFF.Add(111, 10)
            OrdenacaoFF.Add(111095, 20)
            OrdenacaoFF.Add(111096, 30)
            OrdenacaoFF.Add(113, 40)
            OrdenacaoFF.Add(113017, 50)
            OrdenacaoFF.Add(119, 60)
            OrdenacaoFF.Add(119017, 70)
            OrdenacaoFF.Add(121, 80)
            OrdenacaoFF.Add(121019, 90)
            OrdenacaoFF.Add(121095, 100)
            OrdenacaoFF.Add(121096, 110)
            OrdenacaoFF.Add(123, 120)
            OrdenacaoFF.Add(123019, 130)
            OrdenacaoFF.Add(123095, 140)
            OrdenacaoFF.Add(123096, 150)
            OrdenacaoFF.Add(129, 160)
            OrdenacaoFF.Add(129019, 170)
            OrdenacaoFF.Add(129095, 180)
            OrdenacaoFF.Add(129096, 190)
            OrdenacaoFF.Add(243, 200)
            OrdenacaoFF.Add(243019, 210)
            OrdenacaoFF.Add(282, 220)
            OrdenacaoFF.Add(288, 230)
            OrdenacaoFF.Add(288019, 240)

            Dim q2 As New StringBuilder()
            ' Both numbers are integers joined into the text, so one semicolon-separated batch is
            ' built, such as "UPDATE D_FonteFinanciamento SET Ordenacao = 10 WHERE
            ' (NumFonteFinanciamento = 111); ". There is no year filter, so every year's row with
            ' that number is changed.
            For Each FF As Integer In OrdenacaoFF.Keys
                q2.Append("UPDATE D_FonteFinanciamento SET Ordenacao = " & OrdenacaoFF(FF) & " WHERE (NumFonteFinanciamento = " & FF & "); ")
            Next
            ' The whole batch goes out in a single call with an empty parameter list, since all
            ' values are already in the text.
            SQL.X(Contabilidade, q2.ToString, 6000, New List(Of SqlClient.SqlParameter))

            '# Acertos para rubricas OPROG-513: "Outras1.A" & OPROG - 531: "RubBalanBase" 
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "15.01.01.01.13", "Rec. consig./RNAP - Org. do Minist. da Educação e Ciência", "Rec. Cons./RNAP", NovoAno, UtilizadorLOG)

        End Sub


#End Region


    End Class
End Namespace
