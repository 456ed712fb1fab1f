Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

''' <summary>
''' Update step 2012.547. It moves 2023 revenue headings for funding sources 541017, 541019 and
''' 513017 onto their OD headings, then aligns the 541019 receitas não cobradas and their ledger
''' entries.
''' </summary>
Friend Class Cont_2012547
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ' ---------------------------------------------------------------------------------------------
    ' Classe de Actualizações
    ' Se houver actualizações a fazer à base de dados, efectuá-las nesta classe
    ' Este codigo será corrido em todas as escolas que não tenham corrido o codigo da versão
    ' atual ou posterior
    ' 
    ' Sempre que for colocado código novo, alterar a versão no ficheiro Atualizacao.vb
    ' PARA UMA VERSÃO NOVA QUE AINDA NÃO EXISTA !!!!
    Private _LogVersao As String = "Atualizacao 2012.547"
    ''' <summary>
    ''' Guias come first, then cofre entry sheets, then ledger entries. Source 513017 merges two old
    ''' headings into 06.03.01.OD.00.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' =========================================================================================
        ' 10/02/2023
        ' Transição ano 2022 para 2023
        ' Corrigir Rubricas de Receita Invalidas em G_GuiaCompReceita e Log de Folhas (cofre entrada)
        '        
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023, 541017, "06.05.01.OD.00", {"06.05.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023, 541019, "06.05.01.OD.00", {"06.05.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigeGuiasCompReceitaRubricasInvalidasAgrupa(2023, 513017, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigePkRubricaOrcamentalFolheCofreEntrada(2023, 541017, "06.05.01.OD.00", {"06.05.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigePkRubricaOrcamentalFolheCofreEntrada(2023, 541019, "06.05.01.OD.00", {"06.05.01.99.77"}.ToList, _LogVersao)
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.CorrigePkRubricaOrcamentalFolheCofreEntrada(2023, 513017, "06.03.01.OD.00", {"06.03.01.00.00", "06.03.01.99.77"}.ToList, _LogVersao)


        ' Corrigir os registos de M_LancamentoPoc para apresentação dos relatorios
        CorrigeRubricaLiquidacao()

    End Sub

    Private Sub CorrigeRubricaLiquidacao()

        ' Every later step reads or writes M_lancamentopoc_2023, so a school without that table
        ' also skips the m_receitasnaocobradas change.
        If Not VerificaExisteTabela("M_lancamentopoc_2023") Then
            Exit Sub
        End If

        Dim strSQL As String = ""
        Dim lstReceitasNCobradas As New DataTable

        ' Verificar se é necessario corrigir:
        strSQL = "select m_receitasnaocobradas.PK_ReceitaNaoCobrada "
        strSQL &= "FROM m_receitasnaocobradas "
        strSQL &= "where (m_receitasnaocobradas.anoeconomico = 2023) and (ClassificacaoReceita='06.05.01.99.77') and (FonteFinanciamento = 541019)"
        lstReceitasNCobradas = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' An empty result also skips the FCRECCOL5 bulk update below, even when matching ledger
        ' rows exist.
        If lstReceitasNCobradas.Rows.Count = 0 Then
            Exit Sub
        End If


        ' Obter a PK_RubricaOrcamental
        strSQL = "SELECT D_RubricasOrcamentais.PK_RubricaOrcamental "
        strSQL &= "FROM D_RubricasOrcamentais INNER JOIN "
        strSQL &= "D_ReceitasEstado ON D_RubricasOrcamentais.FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado INNER JOIN "
        strSQL &= "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        strSQL &= "WHERE (D_ReceitasEstado.AnoEconomico = 2023) AND (D_FonteFinanciamento.NumFonteFinanciamento = 541019) AND (D_ReceitasEstado.Rubrica = '06.05.01.OD.00') "
        Dim dtRubrica As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        Dim pkRubrica As Integer = 0
        If dtRubrica.Rows.Count > 0 Then
            pkRubrica = DataRows.Try(dtRubrica.Rows(0), "PK_RubricaOrcamental", 0)
        End If
        ' Zero means no 2023 06.05.01.OD.00 heading exists for 541019, and nothing is changed.
        ' With several matches only the first row's key is used.
        If pkRubrica = 0 Then
            Exit Sub
        End If

        ' Atualizar ReceitaNcobrada
        For Each rowRNCobrada As DataRow In lstReceitasNCobradas.Rows
            Dim pkRNCobrada As Integer = DataRows.Try(rowRNCobrada, "PK_ReceitaNaoCobrada", 0)

            ' Para cada registo atualizar registo
            strSQL = "UPDATE m_receitasnaocobradas " &
            "SET FK_RubricaOrcamental = " & pkRubrica & ", ClassificacaoReceita = '06.05.01.OD.00', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
            "WHERE (PK_ReceitaNaoCobrada = " & pkRNCobrada & ") "
            SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)


            ' Para cada registo, na M_LancamentoPoc_XXXX, procurar #541019_000_06.05.01.99.77_019 na ContaPOC e atualizar para o registo aceite
            ' => substituir por #541019_000_06.05.01.OD.00 
            strSQL = "select PK_LancamentoPOC, ContaPoc " &
            "from m_lancamentopoc_2023 " &
            "where (fk_receitanaocobrada = " & pkRNCobrada & ") AND (ContaPoc like '%#541019_000_06.05.01.99.77_019%')"

            ' Obter lancamentopoc a atualizar
            Dim dtLancamentosPoc As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            ' In SQL LIKE the underscore matches any single character, while Replace below is
            ' literal, so a row matched only through the wildcard is written back unchanged.
            For Each dlrLancamentosPoc As DataRow In dtLancamentosPoc.Rows
                Dim pkLancamentoPoc As Integer = DataRows.Try(dlrLancamentosPoc, "PK_LancamentoPOC", 0)
                Dim contaPoc As String = DataRows.Try(dlrLancamentosPoc, "ContaPoc", "")

                ' The _019 suffix is kept: "X#541019_000_06.05.01.99.77_019" becomes
                ' "X#541019_000_06.05.01.OD.00_019". Replace is case-sensitive and changes every
                ' occurrence. Single quotes are doubled below to keep the value a valid SQL
                ' literal.
                Dim contaPocNova As String = Replace(contaPoc, "#541019_000_06.05.01.99.77_019", "#541019_000_06.05.01.OD.00_019")

                ' Para cada registo atualizar registo
                strSQL = "UPDATE m_lancamentopoc_2023 " &
                "SET ContaPoc = '" & Replace(contaPocNova, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' " &
                "WHERE (PK_LancamentoPOC = " & pkLancamentoPoc & ") "
                SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
            Next

        Next


        ' Para todos os outros lancamentos com tipo FCRECCOL5 com a conta ContaPoc LIKE '%#541019_000_06.05.01.99.77_019%'
        Dim query As String = "UPDATE M_lancamentopoc_2023 SET ContaPoc=REPLACE(ContaPoc,'#541019_000_06.05.01.99.77_019','#541019_000_06.05.01.OD.00_019'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE CodigoTipoLancamento='FCRECCOL5' AND ContaPoc LIKE '%#541019_000_06.05.01.99.77_019%'"
        ' This catches FCRECCOL5 rows not linked to these receitas. Rows already rewritten no
        ' longer match, so running it again changes nothing.
        SQL.X(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


    End Sub

    ''' <summary>
    ''' Must match the number in _LogVersao; the version decides which schools still run this step.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.547"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 2, 10, 15, 15, 00)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it hands the school key to the base class MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
