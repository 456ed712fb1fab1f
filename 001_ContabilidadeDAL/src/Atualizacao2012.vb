' Each class here is one numbered schema or data update for the accounting database. It inherits
' AtualizacaoHelper, implements IUpdateBD, and puts its own work in the ChildRun override, while
' Run hands the school key to the inherited MotherRun. Version returns the step number and
' CreatedOn returns a fixed timestamp; the same number, prefixed, is kept in _LogVersao and
' written into ModifiedBy by the steps that change rows. The work goes through the inherited
' helpers CriaCampo, CriaTabela and VerificaExisteTabela, through shared routines on
' DAL.ActualizacoesFuncoes, or through raw SQL run against the Contabilidade connection with SQL.Q
' for reads and SQL.X for writes. None of the ChildRun bodies read pkEscola, and some steps depend
' on earlier ones, such as a column added to a table that another class creates.
Imports SubSonic
Imports TribunalContasModels
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
''' <summary>
''' Detaches zero-valued 2021 budget lines under one fixed economic classification when no 2021
''' ledger entry points to them.
''' </summary>
Friend Class Cont_2012480
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    ''' <summary>
    ''' Label written into ModifiedBy of the rows this step changes; it carries the same number that
    ''' Version returns, so changed rows can be traced back to this update.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.480"


    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String = ""
        ' The joins keep only 2021 budgets and the single classification fixed by all six code
        ' columns; the budget key is selected as well so that rows can be grouped per budget
        ' below.
        strSql = "SELECT E_OrcamentoValores.PK_OrcamentoValor, E_OrcamentoValores.Valor, E_OrcamentoValores.FK_Orcamento "
        strSql &= "FROM E_OrcamentoValores INNER JOIN "
        strSql &= "E_Orcamento ON E_OrcamentoValores.FK_Orcamento = E_Orcamento.PK_Orcamento INNER JOIN "
        strSql &= "D_ClassificacaoEconomica ON E_OrcamentoValores.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
        strSql &= "WHERE (E_Orcamento.AnoEconomico = 2021) AND (D_ClassificacaoEconomica.Classif1 = '07') AND "
        strSql &= "(D_ClassificacaoEconomica.Classif2 = '01') AND (D_ClassificacaoEconomica.Classif3 = '10A') AND (D_ClassificacaoEconomica.Alinea = 'A0') AND "
        strSql &= "(D_ClassificacaoEconomica.SubAlinea = 'BE') AND (D_ClassificacaoEconomica.Classificacao = '07.01.10A') "
        Dim dtRubricasOrcamento As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' With no matching rows the step ends before any ledger lookup or update is made.
        If dtRubricasOrcamento.Rows.Count = 0 Then
            Exit Sub
        End If

        ' The distinct budget keys drive the outer loop, and each pass filters the already loaded
        ' table in memory rather than querying the database again.
        Dim lOrcamentos As List(Of Integer) = dtRubricasOrcamento.Distinct("FK_Orcamento").ToList()
        For Each idOrcamento As Integer In lOrcamentos
            ' The filter text is built from the integer key, so budget 12 gives the expression
            ' FK_Orcamento = 12.
            For Each dr As DataRow In dtRubricasOrcamento.Select("FK_Orcamento = " & idOrcamento & "")
                ' Only lines whose value reads as zero are candidates, with 0.0 passed to Try as
                ' the fallback; a line with a non-zero value is left as it is and the loop moves
                ' on.
                If dr.Try("Valor", 0.0) = 0.0 Then
                    Dim idOrcamentoValor As Integer = dr.Try("PK_OrcamentoValor", 0)
                    ' Looks for ledger entries in the 2021 table whose FK_OrcamentoDespesaValor is
                    ' this line; a line that is still referenced is kept and the loop continues
                    ' with the next row.
                    strSql = "SELECT PK_LancamentoPOC FROM  M_LancamentoPOC_2021 WHERE FK_OrcamentoDespesaValor = " & idOrcamentoValor & ""
                    Dim dtLanc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                    If dtLanc.Rows.Count = 0 Then
                        ' The two keys are negated instead of the row being deleted, so the row
                        ' and its original keys stay recoverable: FK_Orcamento 12 and
                        ' FK_ClassificacaoEconomica 340 become -12 and -340. These no longer
                        ' satisfy the joins above, so a rerun does not select the row again.
                        strSql = "UPDATE E_OrcamentoValores SET FK_Orcamento = -1 * FK_Orcamento, FK_ClassificacaoEconomica = -1 * FK_ClassificacaoEconomica, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_OrcamentoValor = " & idOrcamentoValor & ") "
                        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                        ' Leaves the inner loop after the first detached line, so at most one line
                        ' per budget is changed in one run; any further zero-valued lines of the
                        ' same budget stay as they are.
                        Exit For
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns the same number that appears in _LogVersao.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.480"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 5, 7, 9, 20, 0)
            Return data
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; like every Run in this file, it only passes the school key to the
    ''' inherited MotherRun.
    ''' </summary>
    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Registers a new funding source and a matching state revenue heading for 2021, then calls the
''' account routine for that source.
''' </summary>
Friend Class Cont_2012481
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.481"


    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Both calls use the code 486096 and the year 2021, and the source is created first,
        ' before the revenue heading that carries the same code.
        DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("486096", 2021, _LogVersao, 225)
        DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("486096", 5, "06.09.01.05.77", "Rec. próprias escolas/Agr. escolas - UE-Instituições/Out. fundos ", "SAMA/REACT", 2021, _LogVersao)

        ApagaContasECria_FF486096(2021)

    End Sub

    Private Sub ApagaContasECria_FF486096(Ano As Integer)

    End Sub

    ''' <summary>
    ''' Deletes D_ContasPOC rows by primary key. It sends the DELETE statements in batches of up to
    ''' 2000 per SQL.X call, so the size of each command stays bounded.
    ''' </summary>
    Private Sub ApagaContas(LPKS As List(Of Integer))
        'sqldelete da nova  poc
        Dim sbsql As New Text.StringBuilder
        Dim cont As Integer = 0
        For Each idConta As Integer In LPKS
            ' The counter holds the number of statements in the current batch. When it reaches
            ' 2000, the batch is sent and a new one starts with the current key, so 4500 keys
            ' produce calls carrying 2000, 2000 and 500 statements.
            If cont = 2000 Then
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sbsql.ToString, SQL.EmptyParam)
                cont = 0
                sbsql = New Text.StringBuilder
                sbsql.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & idConta & "); ")
            Else
                sbsql.Append("DELETE FROM D_ContasPOC WHERE (PK_ContaPOC = " & idConta & "); ")
            End If
            cont += 1
        Next

        ' Sends the last partial batch; with an empty list the builder stays empty and no command
        ' is run.
        If sbsql.Length > 0 Then SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sbsql.ToString, SQL.EmptyParam)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.481"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 6, 28, 16, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds a DUC description column to two guide tables, then creates two detail tables that both
''' carry FK_GuiaReceita.
''' </summary>
Friend Class Cont_2012482
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.482"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Arguments are the column name, the table, the SQL type clause and the default
        ' expression, in the same order used by every CriaCampo call in this file.
        CriaCampo("DescricaoDUC", "G_GuiaCompRec", "VARCHAR(100) NULL", "''")
        CriaCampo("DescricaoDUC", "G_GuiaRepSaldos", "VARCHAR(100) NULL", "''")

        ' Keys are column names and values are their SQL types; Add throws on a duplicate key, so
        ' each column name can appear only once per table.
        Dim campos As New Dictionary(Of String, String)
        campos.Add("FK_GuiaReceita", "INT")
        campos.Add("FK_SetorAse", "INT")
        campos.Add("NomeSetorAse", "VARCHAR(100)")
        campos.Add("CodigoSubSetorAse", "VARCHAR(50)")
        campos.Add("CodigoInterno", "INT")
        campos.Add("NumPropDREASE", "INT")
        campos.Add("FK_ReceitaNC", "INT")
        campos.Add("FKTipoMovimentoFolhaCofreASE", "INT")
        campos.Add("ClassificacaoReceita", "VARCHAR(50)")
        campos.Add("ValorSase", "FLOAT")
        CriaTabela("G_GuiaReceitaASE", campos, "")

        ' Clear is needed because the dictionary is reused. Without it, the second table would
        ' receive all ten columns of the first, and the repeated FK_GuiaReceita key would make Add
        ' throw.
        campos.Clear()
        campos.Add("FK_GuiaReceita", "INT")
        campos.Add("CodigoPOCH", "VARCHAR(50)")
        campos.Add("DescricaoProjeto", "VARCHAR(150)")
        campos.Add("ValorPOCH", "FLOAT")
        CriaTabela("G_GuiaReceitaPOCH", campos, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.482"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 7, 21, 16, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds an internal code column for column-6 revenue headings, creates one such heading for 2021,
''' and flags it through the new column.
''' </summary>
Friend Class Cont_2012483
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.483"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' The column must exist before the UPDATE below writes CodigoInternoCol6, so CriaCampo
        ' runs first.
        CriaCampo("CodigoInternoCol6", "D_RubricasOrcamentais", "INT NULL", "0")
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("311017", 6, "04.02.99.99.99", "Receitas de Impostos - Outras - Multas e penalidade diversas", "Penalidade Manuais MEGA", 2021, _LogVersao)
        ' Finds the heading by the same text passed as the fifth argument above, limited to 2021
        ' and column 6. The two strings must match exactly for the flag to be set, and the same
        ' statement also sets Ativo to 1.
        Dim strSql As String = "UPDATE D_RubricasOrcamentais SET CodigoInternoCol6 = 1, Ativo = 1 WHERE (AnoEconomico = 2021) AND (Coluna = 6) AND (Descricao = 'Penalidade Manuais MEGA') "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.483"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 7, 26, 18, 20, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class


''' <summary>
''' Adds two text columns to M_Encargo for an extra-budget guide number and its DUC description.
''' </summary>
Friend Class Cont_2012484
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.484"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("NumeroGuiaExtraOrcamental", "M_Encargo", "VARCHAR(50) NULL", "''")
        CriaCampo("DUCGuiaExtraOrcamental", "M_Encargo", "VARCHAR(100) NULL", "''")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.484"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 7, 29, 12, 25, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds nullable start and end date columns to M_BalancetePOC; Nothing is passed as the default
''' here instead of a quoted text default.
''' </summary>
Friend Class Cont_2012485
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.485"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("DataInicio", "M_BalancetePOC", "DATETIME NULL", Nothing)
        CriaCampo("DataFim", "M_BalancetePOC", "DATETIME NULL", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.485"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 8, 6, 12, 50, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds an Ativo bit column to D_POCELancamentoTipo with the default expression 1.
''' </summary>
Friend Class Cont_2012486
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.486"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Ativo", "D_POCELancamentoTipo", "BIT", "1")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.486"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2021, 10, 29, 11, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Registers funding source 488096 for 2022 through the shared routine, with the log label passed
''' along.
''' </summary>
Friend Class Cont_2012487
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.487"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        DAL.ActualizacoesFuncoes.CriaNovaFonteFinanciamento("488096", 2022, _LogVersao, 250)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.487"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 3, 17, 20, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Creates M_LogProdInovarSIGE with school, year and ASE charge columns, plus
''' IdsProdutosNaoAssociado held as one VARCHAR(MAX) text value.
''' </summary>
Friend Class Cont_2012488
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.488"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'IdsProdutosNaoAssociado
        Dim campos As New Dictionary(Of String, String)
        campos.Add("Fk_Escola", "INT")
        campos.Add("AnoEconomico", "INT")
        campos.Add("Fk_EncargoASE", "INT")
        campos.Add("IdsProdutosNaoAssociado", "VARCHAR(MAX)")
        CriaTabela("M_LogProdInovarSIGE", campos, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.488"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 11, 10, 55, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Rewrites account code prefixes in the 2021 and 2022 ledger tables, only for entries tied to a
''' FK_FolhaVencimentos record.
''' </summary>
Friend Class Cont_2012489
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.489"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Corrige erros do D
        Dim dContasNovasFolha As New Dictionary(Of String, String)
        ' Each key is an old account prefix and its value is the replacement. No replacement value
        ' begins with any key, so the order in which the dictionary yields them does not change
        ' the result.
        dContasNovasFolha.Add("23121243#486096", "23121123#486096")
        dContasNovasFolha.Add("23122243#486096", "23122123#486096")
        dContasNovasFolha.Add("23121123#311096", "23121111#311096")
        dContasNovasFolha.Add("23122123#311096", "23122111#311096")

        Dim lTabContas As List(Of String) = New List(Of String) From {"m_lancamentopoc_2021", "m_lancamentopoc_2022"}
        For Each NomeTabela As String In lTabContas
            ' Each year table is checked first, so a database without one of the tables skips it
            ' instead of failing on the UPDATE.
            Dim existeTabela As Boolean = VerificaExisteTabela(NomeTabela)
            If existeTabela Then
                For Each conta As String In dContasNovasFolha.Keys
                    ' LIKE limits the rows to codes that start with the key and have
                    ' FK_FolhaVencimentos above zero, while REPLACE swaps every occurrence of the
                    ' key in the code. For example, 23121243#486096_X becomes 23121123#486096_X,
                    ' and ModifiedBy records this step.
                    Dim strSql As String = "UPDATE " & NomeTabela & " SET ContaPoc = REPLACE(ContaPoc, '" & conta & "','" & dContasNovasFolha(conta) & "'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (contapoc like '" & conta & "%') AND (FK_FolhaVencimentos > 0)"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Next
            End If
        Next


    End Sub

    Public Overrides Function Version() As String
        Return "2012.489"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 13, 18, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Same prefix rewrite as the previous step, applied to one code in the 2021 ledger table only.
''' </summary>
Friend Class Cont_2012490
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.490"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Corrige erros do D
        Dim dContasNovasFolha As New Dictionary(Of String, String)
        dContasNovasFolha.Add("27852#486096_000_SINDICATOS_D", "27851#486096_000_SINDICATOS_D")
        Dim lTabContas As List(Of String) = New List(Of String) From {"m_lancamentopoc_2021"}
        For Each NomeTabela As String In lTabContas
            Dim existeTabela As Boolean = VerificaExisteTabela(NomeTabela)
            If existeTabela Then
                For Each conta As String In dContasNovasFolha.Keys
                    ' Unlike the previous step, this filter uses FK_FolhaCofre above zero, so only
                    ' entries tied to that record are rewritten.
                    Dim strSql As String = "UPDATE " & NomeTabela & " SET ContaPoc = REPLACE(ContaPoc, '" & conta & "','" & dContasNovasFolha(conta) & "'), ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (contapoc like '" & conta & "%') AND (FK_FolhaCofre > 0)"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                Next
            End If
        Next


    End Sub

    Public Overrides Function Version() As String
        Return "2012.490"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 14, 15, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds a CodigoDGT text column to D_Escola.
''' </summary>
Friend Class Cont_2012491
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.491"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("CodigoDGT", "D_Escola", "VARCHAR(50) NULL", "''")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.491"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 27, 14, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds Fk_RelNecASE to M_LogProdInovarSIGE, the table that Cont_2012488 creates, so this step has
''' to run after that one.
''' </summary>
Friend Class Cont_2012492
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.492"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("Fk_RelNecASE", "M_LogProdInovarSIGE", "INT", Nothing)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.492"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 1, 28, 9, 20, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Sets the BLC_DR1 mapping for active accounts of 2020 to 2022, chosen by code prefix.
''' </summary>
Friend Class Cont_2012493
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.493"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' Codes starting with 22 get B44. The BLC_DR1<>'B44' test skips rows already set, and
        ' under SQL comparison rules a row with NULL BLC_DR1 also fails that test and is left
        ' unchanged.
        strSql = "UPDATE D_ContasPOC SET BLC_DR1='B44', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil IN(2020, 2021, 2022) AND LEFT(codigoconta,2)='22' AND BLC_DR1<>'B44' AND Ativa=1"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' Codes starting with 271 get B49; no code can start with both 22 and 271, so the two
        ' updates never touch the same row.
        strSql = "UPDATE D_ContasPOC SET BLC_DR1='B49', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil IN(2020, 2021, 2022) AND LEFT(codigoconta,3)='271' AND BLC_DR1<>'B49' AND Ativa=1"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.493"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 3, 15, 9, 40, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Runs two shared account-status updates for 2021 and then adds one new 2021 account row.
''' </summary>
Friend Class Cont_2012494
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.494"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        'Reclass 2021
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("0714", 1, _LogVersao, 2021)
        DAL.ActualizacoesFuncoes.UpdateContasPOC_Ativo_NAtivo("28222", 1, _LogVersao, 2021)
        'TRANSF CORRENTES FF353 - MANUAIS ESCOLARES - 1º CICLO
        DAL.ActualizacoesFuncoes.CriaNovoRegistoTabela_ContasPOC("751115312", "Transf. correntes - FF353 - Manuais escolares - 1º Ciclo", 0, 2021, "", "", "", "", "", 0.0, "", "DR04", "", 0, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.494"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 2, 22, 18, 0, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Maps 2021 accounts whose code starts with 63 to DR10.
''' </summary>
Friend Class Cont_2012495
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.495"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' Skips rows already at DR10, and the ISNULL test also skips rows with no mapping, whether
        ' NULL or empty. Only accounts that already had a different mapping are moved.
        strSql = "UPDATE D_ContasPOC SET BLC_DR1='DR10', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND LEFT(CodigoConta,2)='63' AND BLC_DR1<>'DR10' AND ISNULL(BLC_DR1,'')<>''"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.495"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 2, 25, 9, 50, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adjusts the 2021 chart of accounts by activating one code, removing two codes and renaming a
''' third.
''' </summary>
Friend Class Cont_2012496
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.496"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        strSql = "UPDATE D_ContasPOC SET ativa='1', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND CodigoConta='751115311'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' These deletes match only on year and code, so they remove the rows whether or not they
        ' are active, and they leave no ModifiedBy stamp.
        strSql = "DELETE FROM D_ContasPOC WHERE AnoCivil=2021 AND CodigoConta='21112'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        strSql = "DELETE FROM D_ContasPOC WHERE AnoCivil=2021 AND CodigoConta='271111'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' The rename matches the old code exactly, so after one run no row matches and a rerun
        ' changes nothing.
        strSql = "UPDATE D_ContasPOC SET CodigoConta='0715486', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND CodigoConta='715486'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.496"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 3, 7, 11, 30, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds an Ativo bit column to M_Clientes with the default expression 1, and renames one 2021
''' account code by adding a leading zero.
''' </summary>
Friend Class Cont_2012497
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.497"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("Ativo", "M_Clientes", "BIT", "1")
        Dim strSql As String
        strSql = "UPDATE D_ContasPOC SET CodigoConta='0725486', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND CodigoConta='725486'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.497"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 3, 10, 9, 55, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Further 2021 chart changes: activates 2112, renames 221112 to 22112 and deletes 221111.
''' </summary>
Friend Class Cont_2012498
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.498"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        strSql = "UPDATE D_ContasPOC SET ativa=1, ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND CodigoConta='2112'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' The three statements target different codes, so their order does not matter; like the
        ' other renames here, this one finds nothing to change on a rerun.
        strSql = "UPDATE D_ContasPOC SET CodigoConta='22112', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE AnoCivil=2021 AND CodigoConta='221112'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        strSql = "DELETE FROM D_ContasPOC WHERE AnoCivil=2021 AND CodigoConta='221111'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.498"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 3, 21, 14, 50, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Adds an observation column and a date column to M_RelacaoNecessidadesValores, then creates
''' M_NotificacaoEncargosQRcode.
''' </summary>
Friend Class Cont_2012499
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.499"
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("ObsEconomato", "M_RelacaoNecessidadesValores", "VARCHAR(255)", Nothing)
        CriaCampo("DataEcon", "M_RelacaoNecessidadesValores", "DATETIME", Nothing)

        ' Each QR code row stores the raw QrCodeString of up to 300 characters together with NIF,
        ' date, document name and total, linked to a charge and an ASE charge.
        Dim campos As New Dictionary(Of String, String)
        campos.Add("FK_Escola", "INT")
        campos.Add("AnoEconomico", "INT")
        campos.Add("FkEncargo", "INT")
        campos.Add("QrCodeString", "VARCHAR(300)")
        campos.Add("NIF", "VARCHAR(15)")
        campos.Add("Data", "DATETIME")
        campos.Add("NomeDoc", "VARCHAR(50)")
        campos.Add("Total", "FLOAT")
        campos.Add("FkEncargoASE", "INT")
        CriaTabela("M_NotificacaoEncargosQRcode", campos, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.499"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 3, 31, 11, 40, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class

''' <summary>
''' Creates M_BoletimItinerario with school, year, month and staff keys, cost and kilometre amounts,
''' and links to the cost charge, the transport charge and a supplier.
''' </summary>
Friend Class Cont_2012500
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Private _LogVersao As String = "Atualizacao 2012.500"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim campos As New Dictionary(Of String, String)
        campos.Add("FK_Escola", "INT")
        campos.Add("AnoEconomico", "INT")
        campos.Add("Mes", "INT")
        campos.Add("FkPessoal", "INT")
        campos.Add("ValorCusto", "FLOAT")
        campos.Add("Km", "FLOAT")
        campos.Add("ValorKm", "FLOAT")
        campos.Add("ValorTotalTranporte", "FLOAT")
        campos.Add("FkEncargoCusto", "INT")
        campos.Add("FkEncargoTransporte", "INT")
        campos.Add("FkFornecedor", "INT")
        CriaTabela("M_BoletimItinerario", campos, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.500"
    End Function

    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Dim data As New Date(2022, 5, 9, 16, 10, 0)
            Return data
        End Get
    End Property

    Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
