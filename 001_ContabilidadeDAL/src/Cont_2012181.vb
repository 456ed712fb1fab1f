' Updates the accounting database: it links each folio to its accounting rubric, then sets up
' funding sources and rubrics for economic years from 2017 on. ChildRun first adds the
' FK_RubricaDaContabilidade column to D_Folio. It then fills that column by matching each folio's
' economic classification, alinea and subalinea against D_RubricasContabilidade. Only after that
' does it create the new funding sources, archive three old ones and add three classification
' rows. Because of this order, folios are matched against the rubric table as it stood before this
' update added its own rows.
Imports InovarDAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012181
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Passed as the user name to every DAL.ActualizacoesFuncoes creation call, so rows created
    ''' here can be traced to this update; its suffix matches Version.
    ''' </summary>
    Private UtilizadorLOG As String = "Atualizacao 2012.181"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' The column must exist before ColocaRubricaNosFolios runs, because its UPDATE statements
        ' write FK_RubricaDaContabilidade.
        Me.CriaCampo("FK_RubricaDaContabilidade", "D_Folio", "INT NULL", "0")

        Me.ColocaRubricaNosFolios()

        ' Runs after the folio matching, so the classification rows added at its end are not used
        ' when matching folios.
        Me.Alteracoes2017()
    End Sub

    ''' <summary>
    ''' Loads the whole rubric table once into memory and matches it with DataTable.Select for each
    ''' folio, instead of querying the database once per folio. Folios with an empty classification
    ''' are never read, so they are left untouched.
    ''' </summary>
    Private Sub ColocaRubricaNosFolios()
        Dim query As String = "SELECT PK_RubricasContabilidade, Rubrica, SubAlinea, RubricaAlinea "
        query &= "FROM D_RubricasContabilidade "
        Dim dtRubricas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        query = "SELECT PK_Folio, ClassificacaoEconomica, Alinea, SubAlinea, AnoEconomico "
        query &= "FROM D_Folio "
        query &= "WHERE (ClassificacaoEconomica <> '') "
        Dim dtFolios As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each drFolio As DataRow In dtFolios.Rows
            Dim pkFolio As Integer = drFolio.Try("PK_Folio", 0)
            Dim ClassifEcon As String = drFolio.Try("ClassificacaoEconomica", "")
            Dim ClassifEcon_Alinea As String = drFolio.Try("Alinea", "")
            ' Blank alinea and subalinea are read as "00" before the special cases below run. So a
            ' 06.02.03 folio with an empty Alinea becomes "00" and then "C0".
            If Trim(ClassifEcon_Alinea) = "" Then
                ClassifEcon_Alinea = "00"
            End If
            Dim ClassifEcon_SubAlinea As String = drFolio.Try("SubAlinea", "")
            If Trim(ClassifEcon_SubAlinea) = "" Then
                ClassifEcon_SubAlinea = "00"
            End If

            If ClassifEcon = "06.02.03" AndAlso ClassifEcon_Alinea = "00" Then
                ClassifEcon_Alinea = "C0"
            End If
            ' For these two classifications, an alinea of D0 is looked up with subalinea D0 too.
            ' Example: a folio 11.02.00 with Alinea D0 and SubAlinea 05 searches for the rubric
            ' (11.02.00, D0, D0).
            If {"06.02.03", "11.02.00"}.Contains(ClassifEcon) AndAlso ClassifEcon_Alinea = "D0" Then
                ClassifEcon_SubAlinea = "D0"
            End If

            Dim AnoEconomico As Integer = drFolio.Try("AnoEconomico", 0)

            Dim pkRubrica As Integer = 0
            Dim Alinea As String = ""
            Dim SubAlinea As String = ""

            ' The values go into a DataTable filter expression inside single quotes. All three
            ' columns must match exactly.
            Dim filtro As String = "Rubrica = '" & ClassifEcon & "' AND RubricaAlinea = '" & ClassifEcon_Alinea & "' AND SubAlinea = '" & ClassifEcon_SubAlinea & "'"
            Dim drs() = dtRubricas.Select(filtro)
            ' Select gives an empty array when nothing matches. If several rubrics match, only the
            ' first one is used.
            If drs IsNot Nothing AndAlso drs.Count > 0 Then
                Alinea = drs(0).Try("RubricaAlinea", "")
                SubAlinea = drs(0).Try("SubAlinea", "")
                ' A rubric stored as D0/D0 is written back to the folio with subalinea "00".
                ' Continuing the example, the folio ends with Alinea D0 and SubAlinea 00.
                If Alinea = "D0" AndAlso SubAlinea = "D0" Then
                    SubAlinea = "00"
                End If
                pkRubrica = drs(0).Try("PK_RubricasContabilidade", 0)
            End If

            ' A folio with no matching rubric gets no UPDATE, so its new column keeps whatever
            ' value it had.
            If pkRubrica <> 0 Then
                ' Only folios from 2017 on take the rubric's alinea and subalinea. Older folios,
                ' and folios whose year reads as 0, get only the foreign key, so their original
                ' classification stays.
                If AnoEconomico >= 2017 Then
                    ' Single quotes are doubled so the rubric text stays a valid SQL string
                    ' literal.
                    query = "UPDATE D_Folio SET FK_RubricaDaContabilidade = " & pkRubrica & ", Alinea = '" & Replace(Alinea, "'", "''") & "', SubAlinea = '" & Replace(SubAlinea, "'", "''") & "' WHERE (PK_Folio = " & pkFolio & ")"
                Else
                    query = "UPDATE D_Folio SET FK_RubricaDaContabilidade = " & pkRubrica & " WHERE (PK_Folio = " & pkFolio & ")"
                End If
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
            End If

        Next

    End Sub

    ''' <summary>
    ''' For each economic year from 2017 on that already has funding sources, creates sources 113,
    ''' 243, 243019, 282 and 288 with their revenue rubrics, then archives sources 280, 242 and
    ''' 242019. The three classification rows after the loop are created once, whether or not any
    ''' year was found.
    ''' </summary>
    Private Sub Alteracoes2017()

        ' The list of years is read once, before the loop. The archive updates inside the loop
        ' therefore do not change which years are visited.
        Dim query As String = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2017 "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim AnoEconomico As Integer = dr.Try("AnoEconomico", 0)
            ' A row whose year reads as 0 would give meaningless sources and archive updates, so
            ' it is skipped.
            If AnoEconomico = 0 Then
                Continue For
            End If

            '--------------------------------------------------------
            '------------ CRIA FONTE DE FINANCIAMENTO 113 -----------
            '--------------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("113", AnoEconomico, UtilizadorLOG, 0)
            'RUBRICAS------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("113", 5, "06.06.04.01.10", "Outras transferências - Segurança Social", "Outras SS", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("113", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("113", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", AnoEconomico, UtilizadorLOG)

            '--------------------------------------------------------
            '------------ CRIA FONTE DE FINANCIAMENTO 243 -----------
            '--------------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("243", AnoEconomico, UtilizadorLOG, 0)
            'RUBRICAS------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", AnoEconomico, UtilizadorLOG)

            ' Source 243019 gets the same five rubrics, with the same codes and descriptions, as
            ' source 243.
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("243019", AnoEconomico, UtilizadorLOG, 0)
            'RUBRICAS------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", AnoEconomico, UtilizadorLOG)

            '--------------------------------------------------------
            '------------ CRIA FONTE DE FINANCIAMENTO 282 -----------
            '--------------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("282", AnoEconomico, UtilizadorLOG, 0)
            'RUBRICAS------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "06.09.01.99.10", "Receitas PROALV", "PROALV", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", AnoEconomico, UtilizadorLOG)

            '--------------------------------------------------------
            '------------ CRIA FONTE DE FINANCIAMENTO 288 -----------
            '--------------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("288", AnoEconomico, UtilizadorLOG, 0)
            'RUBRICAS------------------------------------------------
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", AnoEconomico, UtilizadorLOG)
            DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", AnoEconomico, UtilizadorLOG)

            '--------------------------------------------------------
            '-- NÃO APAGAR A FONTE 280, APENAS ARQUIVAR PARA NÃO HAVER TRANSAÇÕES DE 2016 COM ESTA FONTE --
            '--------------------------------------------------------
            query = "UPDATE D_FonteFinanciamento SET AnoEconomico = -1 * " & AnoEconomico & " WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = 280) "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            '--------------------------------------------------------
            '-- NÃO APAGAR A FONTE 242, APENAS ARQUIVAR PARA NÃO HAVER TRANSAÇÕES DE 2016 COM ESTA FONTE --
            '--------------------------------------------------------
            query = "UPDATE D_FonteFinanciamento SET AnoEconomico = -1 * " & AnoEconomico & " WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = 242) "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

            '--------------------------------------------------------
            '-- NÃO APAGAR A FONTE 242019, APENAS ARQUIVAR PARA NÃO HAVER TRANSAÇÕES DE 2016 COM ESTA FONTE --
            '--------------------------------------------------------
            query = "UPDATE D_FonteFinanciamento SET AnoEconomico = -1 * " & AnoEconomico & " WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = 242019) "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        Next

        '---------------------------
        '-- NOVAS CLASSIF ECONOMICAS
        '---------------------------
        'CX
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("04.05.01", "C0", "00")

        'RGB
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "D0", "09")

        'RGB
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("11.02.00", "D0", "09")
    End Sub


#Region "IUpdateBD"
    ''' <summary>
    ''' Identifies the update; the same number appears in UtilizadorLOG.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.181"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 12, 26, 11, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' Hands the IUpdateBD call to the inherited MotherRun with the same school key.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

#End Region

End Class
