' Rewrites 2016 state-revenue classifications in the accounting database in a fixed order. It
' first moves rubric codes ending in '.11' to '.10', both in D_ReceitasEstado and in the
' unpaid-revenue rows that point at them. It then retires specific old rubrics per funding source
' by marking them with school -1, year -2016 and negated keys, and creates new ones through the
' shared ActualizacoesFuncoes helpers. Each retire query filters on AnoEconomico = 2016, so rows
' already retired drop out of every later query here, and every change is stamped with
' UtilizadorLOG.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012180
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Audit name written to ModifiedBy, and to CreatedBy on inserts, for every row this class
    ''' touches.
    ''' </summary>
    Private UtilizadorLOG As String = "Atualizacao 2012.180"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        RetificaEscolasNovas()

    End Sub
    Private Sub RetificaEscolasNovas()

        Dim str As String = ""
        Dim dt As New DataTable

        ' Corrige rúbricas de ME
        str = "SELECT PK_ReceitaEstado, Rubrica FROM D_ReceitasEstado WHERE (AnoEconomico = 2016) AND (Rubrica LIKE '%.11')"
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            ' REPLACE rewrites every '.11' in the code, not only the ending: '16.01.03.01.11'
            ' becomes '16.01.03.01.10', and '06.11.01.01.11' would become '06.10.01.01.10'.
            str = "UPDATE D_ReceitasEstado SET Rubrica = REPLACE(Rubrica,'.11','.10'), ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_ReceitaEstado = " & pk & ") "
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        Next
        str = "SELECT M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada, M_ReceitasNaoCobradas.FK_RubricaOrcamental, M_ReceitasNaoCobradas.ClassificacaoReceita "
        str &= "FROM M_ReceitasNaoCobradas INNER JOIN "
        str &= "D_RubricasOrcamentais ON M_ReceitasNaoCobradas.FK_RubricaOrcamental = D_RubricasOrcamentais.PK_RubricaOrcamental INNER JOIN "
        str &= "D_ReceitasEstado ON D_RubricasOrcamentais.FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado "
        ' This must follow the first pass: it finds unpaid revenues whose linked state rubric now
        ' ends in '.10' while their own classification still ends in '.11', and brings the
        ' classification in line.
        str &= "WHERE (M_ReceitasNaoCobradas.AnoEconomico = 2016) AND (D_ReceitasEstado.Rubrica LIKE '%.10') AND (M_ReceitasNaoCobradas.ClassificacaoReceita LIKE '%.11')"
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_ReceitaNaoCobrada", 0)
            str = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = REPLACE(ClassificacaoReceita,'.11','.10'), ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_ReceitaNaoCobrada = " & pk & ") "
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        Next

        ' Renomeia Rúbricas
        DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129", 2016, UtilizadorLOG, 0)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "02.02.05.01.10", "Impostos Indirectos - Outros - Apostas (ME)", "Apostas", 2016, UtilizadorLOG)
        str = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_RubricasOrcamentais.PK_RubricaOrcamental "
        str &= "FROM D_ReceitasEstado INNER JOIN "
        str &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento LEFT OUTER JOIN "
        str &= "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        ' The LEFT join keeps revenues that have no budget rubric; both the '.11' and '.10' forms
        ' are listed, so the match holds whether or not the first pass renamed the code.
        str &= "WHERE (D_ReceitasEstado.AnoEconomico = 2016) AND (D_ReceitasEstado.Rubrica IN ('16.01.03.01.11', '16.01.03.01.10')) AND (D_FonteFinanciamento.NumFonteFinanciamento = 123) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        ' A revenue with several budget rubrics returns one row per rubric; when the rubric key
        ' reads as 0, only the revenue row is retired.
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            Dim pkR As Integer = DataRows.Try(dr, "PK_RubricaOrcamental", 0)
            If pk <> 0 Then
                ' School -1 and year -2016 move the row out of the 2016 filter, and the negated
                ' funding key keeps its magnitude, e.g. 57 becomes -57.
                str = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2016, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_ReceitaEstado = " & pk & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
            If pkR <> 0 Then
                ' FK_ReceitaEstado is negated too, so the rubric no longer joins to its revenue in
                ' the queries here; Coluna is flipped the same way, e.g. 5 becomes -5.
                str = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2016, Coluna = -1 * Coluna, FK_ReceitaEstado = -1 * FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_RubricaOrcamental = " & pkR & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
        Next
        str = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_RubricasOrcamentais.PK_RubricaOrcamental "
        str &= "FROM D_ReceitasEstado INNER JOIN "
        str &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento LEFT OUTER JOIN "
        str &= "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        ' Same retire step as above, applied to funding source 242.
        str &= "WHERE (D_ReceitasEstado.AnoEconomico = 2016) AND (D_ReceitasEstado.Rubrica IN ('16.01.03.01.11', '16.01.03.01.10')) AND (D_FonteFinanciamento.NumFonteFinanciamento = 242) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            Dim pkR As Integer = DataRows.Try(dr, "PK_RubricaOrcamental", 0)
            If pk <> 0 Then
                str = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2016, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_ReceitaEstado = " & pk & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
            If pkR <> 0 Then
                str = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2016, Coluna = -1 * Coluna, FK_ReceitaEstado = -1 * FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_RubricaOrcamental = " & pkR & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
        Next
        ' The rubrics for sources 242 and 121 are created only after the old 242 rows are retired.
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242", 5, "08.02.09.01.10", "Subsídios Segurança Social (Min. Edu)", "Seg. Social", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "Saldo P. Tesouro", 2016, UtilizadorLOG)

        ' Cria novas Rúbricas
        str = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_RubricasOrcamentais.PK_RubricaOrcamental "
        str &= "FROM  D_ReceitasEstado INNER JOIN "
        str &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento LEFT OUTER JOIN "
        str &= "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        ' Looks up the '16.01.05.01.10' revenue under source 121 from the call above and checks
        ' whether it already has a budget rubric.
        str &= "WHERE (D_ReceitasEstado.AnoEconomico = 2016) AND (D_ReceitasEstado.Rubrica = '16.01.05.01.10') AND (D_FonteFinanciamento.NumFonteFinanciamento = 121) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pkR As Integer = DataRows.Try(dr, "PK_RubricaOrcamental", 0)
            Dim pkO As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            ' A budget rubric is inserted only for a revenue that has none, with school 1, year
            ' 2016, column 5 and value 0; Exit For stops after the first insert, so at most one
            ' row is added per run.
            If pkR = 0 And pkO <> 0 Then
                str = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                str &= "VALUES (1, 2016, 5, 'Saldo P. Tesouro', 0, " & pkO & ", GETDATE(), '" & UtilizadorLOG & "', GETDATE(), '" & UtilizadorLOG & "') ;"
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
                Exit For
            End If
        Next
        str = "SELECT D_ReceitasEstado.PK_ReceitaEstado, D_RubricasOrcamentais.PK_RubricaOrcamental "
        str &= "FROM D_ReceitasEstado INNER JOIN "
        str &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento LEFT OUTER JOIN "
        str &= "D_RubricasOrcamentais ON D_ReceitasEstado.PK_ReceitaEstado = D_RubricasOrcamentais.FK_ReceitaEstado "
        str &= "WHERE (D_ReceitasEstado.AnoEconomico = 2016) AND (D_ReceitasEstado.Rubrica IN ('06.05.01.01.11', '06.05.01.01.10')) AND (D_FonteFinanciamento.NumFonteFinanciamento = 123) "
        dt = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = DataRows.Try(dr, "PK_ReceitaEstado", 0)
            Dim pkR As Integer = DataRows.Try(dr, "PK_RubricaOrcamental", 0)
            If pk <> 0 Then
                str = "UPDATE D_ReceitasEstado SET FK_Escola = -1, AnoEconomico = -2016, FK_FonteFinanciamento = -1 * FK_FonteFinanciamento, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_ReceitaEstado = " & pk & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
            If pkR <> 0 Then
                str = "UPDATE D_RubricasOrcamentais SET FK_Escola = -1, AnoEconomico = -2016, Coluna = -1 * Coluna, FK_ReceitaEstado = -1 * FK_ReceitaEstado, ModifiedOn = GETDATE(), ModifiedBy = '" & UtilizadorLOG & "' WHERE (PK_RubricaOrcamental = " & pkR & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, str, SQL.EmptyParam)
            End If
        Next
        ' These calls come after every retire step, so rows they add are not caught by the retire
        ' queries above.
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "Saldo P. Tesouro", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", 2016, UtilizadorLOG)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", 2016, UtilizadorLOG)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.180"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 12, 22, 17, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Entry point required by IUpdateBD; it passes the school key to the inherited MotherRun.
        Me.MotherRun(pkEscola)
    End Sub

End Class
