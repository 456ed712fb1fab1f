' Maintains revenue and economic-classification reference data in the accounting database through
' shared methods that each run their own SQL with the SQL.Q/SQL.X helpers or
' GetDataSet/ExecuteSQL. Most methods first look up a primary key from natural keys (year,
' funding-source number, rubric, classification parts) and stop quietly when nothing matches, so
' callers can run them repeatedly. Deactivation is done by negating keys and years with -ABS,
' which takes rows out of the normal joins; activation restores them with ABS. Revenue rubrics are
' linked to budget rubrics through FK_ReceitaEstado, and the budget rubric's Descricao holds the
' revenue abbreviation. The reconciliation in CorrigeRubricasOrcamentaisSemFKReceitaEstado relies
' on that link.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ActualizacoesFuncoes

    ''' <summary>
    ''' Renames one revenue rubric, identified by year, funding-source number and rubric code. The
    ''' same abbreviation is propagated to every budget rubric linked to it, and then the
    ''' revenue-budget names are updated.
    ''' </summary>
    Public Shared Sub AtualizaRubReceitaEstadoPor_Rub_FF(ByVal anoEconomico As Integer, ByVal rubrica As String, ByVal ff As String, ByVal descricao As String, ByVal abreviatura As String, ByVal utilizadorLog As String)
        ' The join is needed because callers pass the funding source's visible number
        ' (NumFonteFinanciamento), not its key. When several rows match, only the first is used.
        Dim sqlScript As String = "SELECT D_ReceitasEstado.PK_ReceitaEstado " +
                            "FROM D_ReceitasEstado INNER JOIN " +
                            "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento " +
                            "WHERE D_ReceitasEstado.AnoEconomico = @anoEconomico AND D_FonteFinanciamento.NumFonteFinanciamento = @ff AND D_ReceitasEstado.Rubrica=@rubrica "

        Dim dtRE = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("ff", ff), SQL.Parameter("rubrica", rubrica))

        If dtRE.Rows.Count = 0 Then
            Exit Sub
        End If

        ' A missing or null key falls back to 0, which the next check treats as "not found".
        Dim fkReceitaEstado As Integer = DataRows.Try(dtRE.Rows(0), "PK_ReceitaEstado", 0)

        If fkReceitaEstado = 0 Then
            Exit Sub
        End If

        'actualizar nome na tabela D_ReceitasEstado
        Dim abrev As String = Left(abreviatura, 50)

        ' Designacao gets the full description while Abreviatura gets the truncated value.
        sqlScript = "UPDATE D_ReceitasEstado SET Abreviatura = @abr, Designacao = @descricao, ModifiedOn = GETDATE(), ModifiedBy = @utilizadorLog WHERE PK_ReceitaEstado=@pkR "

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("abr", abrev), SQL.Parameter("descricao", descricao), SQL.Parameter("utilizadorLog", utilizadorLog), SQL.Parameter("pkR", fkReceitaEstado))

        'Actualizar nome nas D_RubricasOrcamentais tb
        sqlScript = "UPDATE D_rubricasorcamentais SET Descricao=@abr, ModifiedON = GETDATE(), ModifiedBy = @utilizadorLog WHERE FK_ReceitaEstado = @pkR "
        ' Updates every budget rubric pointing at this revenue row, whatever its column or year.
        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("abr", abrev), SQL.Parameter("utilizadorLog", utilizadorLog), SQL.Parameter("pkR", fkReceitaEstado))

        'Actulaizar Nome Orçamentos de receita
        AlteraNomeRubricasOrcamentoReceita(anoEconomico, rubrica, ff, descricao, utilizadorLog)

    End Sub

    ''' <summary>
    ''' Soft-deletes the revenue-budget value lines for one rubric, year and funding source by
    ''' making their fk_orcamentoReceita negative, for example 15 becomes -15.
    ''' </summary>
    Public Shared Sub DesativaRubricaOrcamentoReceita(ByVal anoEconomico As Integer, ByVal rubrica As String, ByVal ff As String, ByVal utilizadorLog As String)


        ' A negated key no longer joins to e_orcamentoReceita, so a second run finds no rows. -ABS
        ' also keeps an already negative value negative.
        Dim sqlScript As String = "update e_orcamentoReceitaValores set e_orcamentoReceitaValores.modifiedon=getdate(), e_orcamentoReceitaValores.modifiedby=@utilizadorLog, e_orcamentoReceitaValores.fk_orcamentoReceita=-ABS(e_orcamentoReceitaValores.fk_orcamentoReceita) from e_orcamentoReceitaValores inner join e_orcamentoReceita o on o.pk_orcamentoReceita=e_orcamentoReceitaValores.fk_orcamentoReceita inner join d_fonteFinanciamento on pk_fonteFinanciamento=o.Fk_fonteFinanciamento where o.anoEconomico=@anoEconomico and numFonteFinanciamento =@ff and e_orcamentoReceitaValores.rubrica=@rubrica"
        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("utilizadorLog", utilizadorLog), SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("ff", ff), SQL.Parameter("rubrica", rubrica))

    End Sub

    ''' <summary>
    ''' Inserts two fixed supplier rows for school 1, type 'A' with CodigoInterno -1 and type 'P'
    ''' with CodigoInterno -2. Both go in one batch separated by ';'. Nothing checks for existing
    ''' rows, so each call adds both again.
    ''' </summary>
    Public Shared Sub CriaFornecedorAluno_Pessoal()

        Dim sqlScript As String = ""

        sqlScript = "INSERT INTO F_Fornecedor (FK_Escola, Activo, TipoFornecedor, Nome, NIF, Morada, FK_CodigoPostal, NIB, Telefone, Telemovel, Fax, Email, ValidadeSS, ValidadeFinancas, Observacoes, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, CodigoInterno) "
        sqlScript &= "VALUES (1, 1, 'A', 'Fornecedor Aluno', '', '', 0, '', '', '', '', '', NULL, NULL, '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO', -1) ;"
        sqlScript &= "INSERT INTO F_Fornecedor (FK_Escola, Activo, TipoFornecedor, Nome, NIF, Morada, FK_CodigoPostal, NIB, Telefone, Telemovel, Fax, Email, ValidadeSS, ValidadeFinancas, Observacoes, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, CodigoInterno) "
        sqlScript &= "VALUES (1, 1, 'P', 'Fornecedor Pessoal', '', '', 0, '', '', '', '', '', NULL, NULL, '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO', -2) "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)
    End Sub

    ''' <summary>
    ''' Runs the year reassignment only when, for year 2012, at least one classification key appears
    ''' more than once in D_ClassificacaoEcAnoEc.
    ''' </summary>
    Public Shared Sub CorrigeClassificacoesEconomicasDuplicadas()
        Dim sqlScript As String = ""

        sqlScript = "SELECT FK_Classificacao_Economica "
        sqlScript &= "FROM D_ClassificacaoEcAnoEc "
        sqlScript &= "WHERE (AnoEconomico = 2012) "
        sqlScript &= "GROUP BY FK_Classificacao_Economica "
        sqlScript &= "HAVING (COUNT(FK_Classificacao_Economica) > 1) "

        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlScript)

        ' When there are no duplicate groups, the query returns no rows and the data is left
        ' untouched.
        If ds.Tables(0).Rows.Count = 0 Then Exit Sub

        ' The reassignment works on a fixed key range, not on the duplicate keys found above; the
        ' earlier query serves only as the trigger.
        sqlScript = "UPDATE D_ClassificacaoEcAnoEc SET AnoEconomico = 2011 WHERE (PK_ClassificacaoEcAnoEc <= 518)"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)

    End Sub

    ''' <summary>
    ''' Appends a space and the rubric's SubAlinea to the two listed budget-detail codes in 2013
    ''' balance sheets, for TipoRubrica 2 only.
    ''' </summary>
    Public Shared Sub CorrigeClassificacoesBalancete()
        Dim sqlScript As String = ""

        sqlScript = "UPDATE M_BalanceteDiscriminacao SET M_BalanceteDiscriminacao.Rubrica = M_BalanceteDiscriminacao.Rubrica + ' ' + D_RubricasContabilidade.SubAlinea "
        sqlScript &= "FROM M_BalanceteDiscriminacao INNER JOIN D_RubricasContabilidade ON M_BalanceteDiscriminacao.FK_Rubrica = D_RubricasContabilidade.PK_RubricasContabilidade INNER JOIN M_Balancete ON M_BalanceteDiscriminacao.FK_Balancete = M_Balancete.PK_Balancete "
        ' The LEN = 8 filter makes the update run once per row. For example, '06.02.03' plus ' X'
        ' becomes '06.02.03 X', length 10, and no longer qualifies on a later run.
        sqlScript &= "WHERE (M_BalanceteDiscriminacao.TipoRubrica = 2) AND (LEN(M_BalanceteDiscriminacao.Rubrica) = 8) AND (M_Balancete.AnoEconomico = 2013) AND (M_BalanceteDiscriminacao.Rubrica IN ('06.02.03', '11.02.00')) "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)

    End Sub

    ''' <summary>
    ''' Normalises one budget-rubric description by inserting the missing space; rows already
    ''' corrected no longer match.
    ''' </summary>
    Public Shared Sub CorrigeDescricaoRubricaOrcamental()

        Dim sqlScript As String = ""

        sqlScript = "UPDATE D_RubricasOrcamentais SET Descricao = 'Soc. Financeiras' WHERE (Descricao = 'Soc.Financeiras')"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)

    End Sub

    ''' <summary>
    ''' Repairs budget rubrics whose FK_ReceitaEstado is 0. For each one it finds a revenue row in
    ''' the same year whose Abreviatura equals the rubric's Descricao, and links the rubric to it.
    ''' </summary>
    Public Shared Sub CorrigeRubricasOrcamentaisSemFKReceitaEstado()
        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_RubricaOrcamental, AnoEconomico, Coluna, Descricao "
        sqlScript &= "FROM D_RubricasOrcamentais "
        sqlScript &= "WHERE (FK_ReceitaEstado = 0) "

        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlScript)

        For Each dr As DataRow In ds.Tables(0).Rows
            Dim pkRubrOrcamental As Integer = 0
            Dim anoEconomico As Integer = 0
            Dim descricao As String = ""

            ' Null columns keep their defaults of 0 or "", so a null key skips the row and a null
            ' description searches for an empty abbreviation.
            If dr.Item("PK_RubricaOrcamental") IsNot DBNull.Value Then pkRubrOrcamental = CInt(dr.Item("PK_RubricaOrcamental"))
            If dr.Item("AnoEconomico") IsNot DBNull.Value Then anoEconomico = CInt(dr.Item("AnoEconomico"))
            If dr.Item("Descricao") IsNot DBNull.Value Then descricao = CStr(dr.Item("Descricao"))

            If pkRubrOrcamental = 0 Then GoTo ProximaRubrica

            sqlScript = "SELECT PK_ReceitaEstado "
            sqlScript &= "FROM D_ReceitasEstado "
            ' The year is matched exactly; a negated year would not match. When several revenue
            ' rows share the abbreviation, the first returned is used.
            sqlScript &= "WHERE (AnoEconomico = " & anoEconomico & ") AND (Abreviatura = @descricao) "
            sqlScript &= "GROUP BY PK_ReceitaEstado"

            Dim dtReceita As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("descricao", descricao))

            If dtReceita.Rows.Count = 0 Then GoTo ProximaRubrica

            If dtReceita.Rows(0).Item(0) Is DBNull.Value Then GoTo ProximaRubrica

            Dim pkReceitaEstado As Integer = CInt(dtReceita.Rows(0).Item(0))

            sqlScript = "UPDATE D_RubricasOrcamentais SET FK_ReceitaEstado = " & pkReceitaEstado & " WHERE (PK_RubricaOrcamental = " & pkRubrOrcamental & ")"

            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)

' Rows skipped by any check jump here and continue with the next rubric; the loop never stops
' early.
ProximaRubrica:
        Next
    End Sub

    ''' <summary>
    ''' Keeps only school 1 by deleting every D_Escola row with a higher key, one DELETE per row.
    ''' Inserts elsewhere in this class hard-code FK_Escola = 1.
    ''' </summary>
    Public Shared Sub ApagaRegistoDuplicadosTabelaEscola()

        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_Escola FROM D_Escola WHERE (PK_Escola > 1)"

        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlScript)

        For Each dr As DataRow In ds.Tables(0).Rows
            sqlScript = "DELETE FROM D_Escola WHERE (PK_Escola = " & CInt(dr.Item("PK_Escola")) & ")"
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)
        Next

    End Sub

    ''' <summary>
    ''' Deletes budget value lines for the two listed classification codes, but only where the value
    ''' is exactly 0; non-zero lines are kept.
    ''' </summary>
    Public Shared Sub ApagaRegisto060203_110200Orcamentos()
        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_OrcamentoValor FROM E_OrcamentoValores WHERE (ClassificacaoEconomica IN ('06.02.03', '11.02.00')) AND (Valor = 0)"

        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlScript)

        For Each dr As DataRow In ds.Tables(0).Rows
            sqlScript = "DELETE FROM E_OrcamentoValores WHERE (PK_OrcamentoValor = " & CInt(dr.Item("PK_OrcamentoValor")) & ")"
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, sqlScript)
        Next

    End Sub

    ''' <summary>
    ''' Sets Alinea and SubAlinea on every classification sharing Classif1–3, unless a row with
    ''' exactly this full five-part combination already exists.
    ''' </summary>
    Public Shared Sub UpdateAlineaSubAlinea_ClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Alinea As String, SubAlinea As String)

        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        ' A non-zero row count converts to True, so any existing match means there is nothing to
        ' change and the method exits.
        If dt.Rows.Count Then
            Exit Sub
        End If

        ' Matches on the first three parts only, so all sub-levels under them receive the same
        ' Alinea/SubAlinea.
        sqlScript = "UPDATE D_ClassificacaoEconomica SET Alinea = @alinea, SubAlinea = @subAlinea WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3)"

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea), SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3))
    End Sub


    ''' <summary>
    ''' Same as the overload above, but also overwrites Descricao on every row sharing Classif1–3.
    ''' </summary>
    Public Shared Sub UpdateAlineaSubAlinea_ClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Descricao As String, Alinea As String, SubAlinea As String)

        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        If dt.Rows.Count Then
            Exit Sub
        End If

        sqlScript = "UPDATE D_ClassificacaoEconomica SET Alinea = @alinea, SubAlinea = @subAlinea, Descricao = @descricao WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3)"

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea), SQL.Parameter("descricao", Descricao), SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3))

    End Sub

    ''' <summary>
    ''' Deactivates one classification for one year in D_ClassificacaoEcAnoEc by negating both the
    ''' classification key and the year and clearing EmUso. For example, key 37 and year 2020 become
    ''' -37 and -2020.
    ''' </summary>
    Public Shared Sub DesativaClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Alinea As String, SubAlinea As String, anoEconomico As Integer, ByVal utilizadorLog As String)


        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        Dim pkCE As Integer = 0

        If dt.Rows.Count Then
            ' Only the first matching key is used; a missing or null key leaves 0 and the method
            ' exits.
            If dt.Rows(0).Item(0) IsNot DBNull.Value Then pkCE = CInt(dt.Rows(0).Item(0))
        End If

        If pkCE = 0 Then
            Exit Sub
        End If

        ' The WHERE matches positive values only, so rows already deactivated are not touched
        ' again. AtivaClassifEconomica reverses this.
        sqlScript = "UPDATE D_ClassificacaoEcAnoEc SET FK_Classificacao_Economica = -ABS(FK_Classificacao_Economica), AnoEconomico=-ABS(AnoEconomico), EmUso = 0, ModifiedOn = GETDATE(), ModifiedBy = @utilizadorLog WHERE FK_Classificacao_Economica = " & pkCE & " AND AnoEconomico=" & anoEconomico

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("utilizadorLog", utilizadorLog))

    End Sub

    ''' <summary>
    ''' Sets EmUso to 1 or 0 for one classification and year without changing its key or year, so
    ''' deactivated (negated) rows are not matched.
    ''' </summary>
    Public Shared Sub SetEmUsoClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Alinea As String, SubAlinea As String, anoEconomico As Integer, ByVal utilizadorLog As String, ByVal emUso As Boolean)

        Dim sqlScript As String = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        If dt.Rows.Count = 0 Then Exit Sub
        Dim pkCE As Integer = DataRows.Try(dt.Rows(0), "PK_ClassificacaoEconomica", 0)
        If pkCE = 0 Then Exit Sub

        Dim value As Integer = If(emUso, 1, 0)
        sqlScript = "UPDATE D_ClassificacaoEcAnoEc SET EmUso = " & value & ", ModifiedOn = GETDATE(), ModifiedBy = @utilizadorLog WHERE FK_Classificacao_Economica = " & pkCE & " AND AnoEconomico=" & anoEconomico

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("utilizadorLog", utilizadorLog))

    End Sub

    ''' <summary>
    ''' Reverses DesativaClassifEconomica. Comparing through ABS matches both negated and normal
    ''' rows, so key -37 with year -2020 is found for 37 and 2020 and restored to positive values
    ''' with EmUso = 1.
    ''' </summary>
    Public Shared Sub AtivaClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Alinea As String, SubAlinea As String, anoEconomico As Integer, ByVal utilizadorLog As String)
        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        Dim pkCE As Integer = 0

        If dt.Rows.Count Then
            If dt.Rows(0).Item(0) IsNot DBNull.Value Then pkCE = CInt(dt.Rows(0).Item(0))
        End If

        If pkCE = 0 Then
            Exit Sub
        End If

        sqlScript = "UPDATE D_ClassificacaoEcAnoEc SET FK_Classificacao_Economica = ABS(FK_Classificacao_Economica), AnoEconomico=ABS(AnoEconomico), EmUso = 1, ModifiedOn = GETDATE(), ModifiedBy = @utilizadorLog WHERE ABS(FK_Classificacao_Economica) = " & pkCE & " AND ABS(AnoEconomico)=" & anoEconomico

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("utilizadorLog", utilizadorLog))
    End Sub

    ''' <summary>
    ''' Renames classifications matching all five parts, recording Versao in ModifiedBy; it does
    ''' nothing when no such classification exists.
    ''' </summary>
    Public Shared Sub UpdateNome_ClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Descricao As String, Alinea As String, SubAlinea As String, Versao As String)

        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        sqlScript = "UPDATE D_ClassificacaoEconomica SET Descricao = @descricao, ModifiedOn = GETDATE(), ModifiedBy = @versao WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea)"

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("descricao", Descricao), SQL.Parameter("versao", Versao), SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

    End Sub

    ''' <summary>
    ''' Same pattern as UpdateNome_ClassifEconomica, but writes the Classificacao column instead of
    ''' Descricao.
    ''' </summary>
    Public Shared Sub Update_ClassifEconomica(Classif1 As String, Classif2 As String, Classif3 As String, Classificacao As String, Alinea As String, SubAlinea As String, Versao As String)

        Dim sqlScript As String = ""

        sqlScript = "SELECT PK_ClassificacaoEconomica FROM D_ClassificacaoEconomica WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) GROUP BY PK_ClassificacaoEconomica"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        sqlScript = "UPDATE D_ClassificacaoEconomica SET Classificacao = @classificacao, ModifiedOn = GETDATE(), ModifiedBy = @versao WHERE (Classif1 = @classif1) AND (Classif2 = @classif2) AND (Classif3 = @classif3) AND (Alinea = @alinea) AND (SubAlinea = @subAlinea) "

        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("classificacao", Classificacao), SQL.Parameter("versao", Versao), SQL.Parameter("classif1", Classif1), SQL.Parameter("classif2", Classif2), SQL.Parameter("classif3", Classif3), SQL.Parameter("alinea", Alinea), SQL.Parameter("subAlinea", SubAlinea))

    End Sub

    ''' <summary>
    ''' Creates a revenue rubric for a funding source and year. When a non-blank Sigla is given, it
    ''' also makes sure a budget rubric exists for that revenue rubric in the given column.
    ''' Atualizao, when non-blank, replaces the default value written to CreatedBy/ModifiedBy.
    ''' </summary>
    Public Shared Sub CriaNovaRubricaReceitaEstado(ByVal FF As String, ByVal Coluna As Integer, ByVal Rubrica As String, ByVal Descricao As String, ByVal Sigla As String, AnoEconomico As Integer, Optional Atualizao As String = "")

        Dim sqlScript As String = ""
        Dim Versa As String = "GALMELIO +AZ"
        Dim dt As New DataTable
        Dim pkFF As Integer
        Dim pkReceitaEstado As Integer = 0

        If Trim(Atualizao) <> "" Then Versa = Atualizao


        ' The funding source is resolved per year, so the same NumFonteFinanciamento in another
        ' year is a different key. When it is not found, pkFF stays 0 and nothing is created.
        sqlScript = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = @ff) GROUP BY PK_FonteFinanciamento"

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("ff", FF))

        If dt.Rows.Count Then
            If dt.Rows(0).Item(0) IsNot DBNull.Value Then pkFF = CInt(dt.Rows(0).Item(0))
        End If

        If pkFF = 0 Then
            Exit Sub
        End If

        ' The same query text is reused after the insert to read back the key the database
        ' generated.
        Dim sqlReceita As String = "SELECT PK_ReceitaEstado FROM D_ReceitasEstado WHERE (AnoEconomico = " & AnoEconomico & ") AND (FK_FonteFinanciamento = " & pkFF & ") AND (Rubrica = @rubrica) GROUP BY PK_ReceitaEstado "

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlReceita, SQL.Parameter("rubrica", Rubrica))

        If dt.Rows.Count = 0 Then

            sqlScript = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            ' New revenue rows always belong to school 1, and Abreviatura takes the Sigla.
            sqlScript &= "VALUES (1, " & AnoEconomico & ", " & pkFF & ", @rubrica, @descricao, @sigla, GETDATE(), @versao, GETDATE(), @versao) "

            SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("rubrica", Rubrica), SQL.Parameter("descricao", Descricao), SQL.Parameter("sigla", Sigla), SQL.Parameter("versao", Versa))

            dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlReceita, SQL.Parameter("rubrica", Rubrica))

            If dt.Rows.Count Then
                If dt.Rows(0).Item(0) IsNot DBNull.Value Then pkReceitaEstado = CInt(dt.Rows(0).Item(0))
            End If

        End If

        ' 0 means no revenue key was obtained, and the method stops before touching budget
        ' rubrics.
        If pkReceitaEstado = 0 Then
            Exit Sub
        End If

        ' A blank Sigla creates only the revenue rubric, with no budget rubric.
        If Trim(Sigla) <> "" Then
            sqlScript = "SELECT PK_RubricaOrcamental FROM D_RubricasOrcamentais WHERE (AnoEconomico = " & AnoEconomico & ") AND (FK_ReceitaEstado = " & pkReceitaEstado & ") AND (Coluna = " & Coluna & ") GROUP BY PK_RubricaOrcamental "

            dt = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlScript).Tables(0)

            If dt.Rows.Count = 0 Then

                sqlScript = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' The budget rubric starts with Valor 0, and its Descricao is the Sigla,
                ' consistent with how other methods here store the abbreviation.
                sqlScript &= "VALUES (1, " & AnoEconomico & ", " & Coluna & ", @sigla, 0, " & pkReceitaEstado & ", GETDATE(), @versao, GETDATE(), @versao) "

                SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("sigla", Sigla), SQL.Parameter("versao", Versa))

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a missing budget rubric for an existing revenue rubric and column, using the revenue
    ''' row's Abreviatura as its description. It exits at the first lookup that finds nothing or
    ''' when the rubric already exists. Coluna is passed as a parameter string here, while
    ''' CriaNovaRubricaReceitaEstado takes it as an integer.
    ''' </summary>
    Public Shared Sub VerificaRubricasOrcamentaisQueFaltam(ByVal FF As String, ByVal Coluna As String, ByVal Rubrica As String, AnoEconomico As Integer, Optional Versao As String = "")

        Dim sqlScript As String = ""
        Dim dt As New DataTable
        Dim pkFF As Integer

        ' Only an empty string triggers the default; unlike CriaNovaRubricaReceitaEstado, a value
        ' made of spaces is kept as given.
        If Versao = "" Then Versao = "GALMELIO +AZ"

        sqlScript = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = " & AnoEconomico & ") AND (NumFonteFinanciamento = @ff) GROUP BY PK_FonteFinanciamento"

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("ff", FF))

        If dt.Rows.Count Then
            If dt.Rows(0).Item(0) IsNot DBNull.Value Then pkFF = CInt(dt.Rows(0).Item(0))
        End If

        If pkFF = 0 Then
            Exit Sub
        End If

        ' Abreviatura is fetched with the key because it becomes the new budget rubric's
        ' Descricao; only the first matching row is used.
        sqlScript = "SELECT PK_ReceitaEstado, Abreviatura FROM D_ReceitasEstado WHERE (AnoEconomico = " & AnoEconomico & ") AND (FK_FonteFinanciamento = " & pkFF & ") AND (Rubrica = @rubrica) GROUP BY PK_ReceitaEstado, Abreviatura "

        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("rubrica", Rubrica))

        If dt.Rows.Count = 0 Then
            Exit Sub
        End If

        sqlScript = "SELECT PK_RubricaOrcamental FROM D_RubricasOrcamentais WHERE (AnoEconomico = " & AnoEconomico & ") AND (FK_ReceitaEstado = " & CInt(dt.Rows(0).Item(0)) & ") AND (Coluna = @coluna) GROUP BY PK_RubricaOrcamental "

        ' Any existing budget rubric for this year, revenue rubric and column means nothing is
        ' missing.
        If SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("coluna", Coluna)).Rows.Count Then
            Exit Sub
        End If

        sqlScript = "INSERT INTO D_RubricasOrcamentais (FK_Escola, AnoEconomico, Coluna, Descricao, Valor, FK_ReceitaEstado, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        sqlScript &= "VALUES (1, " & AnoEconomico & ", @coluna, @descricao, 0, " & CInt(dt.Rows(0).Item(0)) & ", GETDATE(), @versao, GETDATE(), @versao) "

        ' Column 1 of the revenue lookup row (Abreviatura) supplies the description.
        SQL.X(SubsonicProviderHelpers.Contabilidade, sqlScript, SQL.Parameter("coluna", Coluna), SQL.Parameter("descricao", CStr(dt.Rows(0).Item(1))), SQL.Parameter("versao", Versao))


    End Sub


End Class
End Namespace
