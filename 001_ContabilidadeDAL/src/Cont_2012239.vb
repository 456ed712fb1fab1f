' Reclassifies state revenue headings and the account codes on accounting postings in
' M_LancamentoPOC for economic year 2017 and later. ChildRun runs the steps in a fixed sequence:
' revenue headings are renamed and created, posting accounts are rewritten by text substitution,
' and guide balance postings are remapped row by row. A treasury-account flag read from D_Escola
' is then passed to AtualizaMovimentosPOCLIquidacao and AtualizaMovimentosPOCFolhaCofre, and
' UpdateLancamentosFolhasVencimentos runs last. Every statement is SQL text built by concatenation
' and sent to the Contabilidade provider through SQL.Q or SQL.X. The only state the methods share
' is _LogVersao, which every UPDATE built here writes into ModifiedBy.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Partial Friend Class Cont_2012239
    Inherits AtualizacaoHelper
    Implements IUpdateBD


    ''' <summary>
    ''' Written into ModifiedBy by every UPDATE in this class, so rows touched by this step can be
    ''' found later by that text.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.239"


    ''' <summary>
    ''' Entry point of the update step. The three steps before the flag lookup need no input. The
    ''' two steps after it both depend on UsaContaTesouro, so the lookup must stay between them.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaNovasRubricas()

        UpdateLancamentosPOC()

        AtualizaMovimentosPOCGuiasRP()

        ' Stays False when D_Escola returns no rows, so the later steps then run as if the
        ' treasury account were not used.
        Dim UsaContaTesouro As Boolean = False

        ' GROUP BY returns one row per distinct flag value. If schools disagree, there is more
        ' than one row, and with no ORDER BY any of them can come first.
        Dim StrSQL As String = "SELECT UsaContaTesouro FROM D_Escola GROUP BY UsaContaTesouro"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSQL, SQL.EmptyParam)

        If dt.Rows.Count > 0 Then
            ' Only the first row is read. False is the fallback handed to Try when the column
            ' cannot be read.
            UsaContaTesouro = dt.Rows(0).Try("UsaContaTesouro", False)
        End If

        AtualizaMovimentosPOCLIquidacao(UsaContaTesouro)
        AtualizaMovimentosPOCFolhaCofre(UsaContaTesouro)

        UpdateLancamentosFolhasVencimentos()


    End Sub

    ''' <summary>
    ''' Works in three stages. First it renames existing 06.03.01.01.10 and 06.05.01.01.10 headings
    ''' to their .AE variants, together with the budget values that copy the heading text. Next it
    ''' relabels the 2017 uncollected revenue rows the same way. Finally, for each economic year
    ''' from 2017 on, it creates the remaining suffixed headings. The .AE variants are produced by
    ''' renaming, never by creation.
    ''' </summary>
    Private Sub CriaNovasRubricas()

        Dim SQLReceita As String

        SQLReceita = "SELECT PK_ReceitaEstado "
        SQLReceita += "FROM  D_ReceitasEstado INNER JOIN "
        SQLReceita += "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' Matches on the funding source number through the join, not on the foreign key value. The
        ' filter covers every year from 2017 upward, not only 2017.
        SQLReceita += "WHERE (D_ReceitasEstado.AnoEconomico >= 2017) AND (D_ReceitasEstado.Rubrica = '06.03.01.01.10') AND (D_FonteFinanciamento.NumFonteFinanciamento = 119) "

        Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        Dim Rubrica As String = "06.03.01.01.10.AE"
        Dim Designacao As String = "Administração Central DGESTE (AE)"
        Dim Abreviatura As String = "DGESTE-AE"
        Dim conta As String = ""

        ' A rerun finds no rows, because renamed headings no longer carry the bare 06.03.01.01.10
        ' code.
        For Each Row As DataRow In DT.Rows
            Dim IDRI As Integer = Row.Try("PK_ReceitaEstado", 0)

            ' Two statements in one batch. The heading and each E_OrcamentoReceitaValores row
            ' pointing at it through FK_ReceitaEstado get the same Rubrica, so the copies stay in
            ' step. IDRI falls back to 0 when the key cannot be read.
            SQLReceita = "UPDATE D_ReceitasEstado SET Rubrica = '" & Rubrica & "', Designacao = '" & Designacao & "', Abreviatura = '" & Abreviatura & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & IDRI & "); "
            SQLReceita += "UPDATE E_OrcamentoReceitaValores SET Rubrica = '" & Rubrica & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & IDRI & ")  "

            SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)
        Next

        ' Para o 129019
        SQLReceita = "SELECT PK_ReceitaEstado "
        SQLReceita += "FROM  D_ReceitasEstado INNER JOIN "
        SQLReceita += "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' Same rename as above, but for funding source number 129019.
        SQLReceita += "WHERE (D_ReceitasEstado.AnoEconomico >= 2017) AND (D_ReceitasEstado.Rubrica = '06.03.01.01.10') AND (D_FonteFinanciamento.NumFonteFinanciamento = 129019) "

        DT = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        Rubrica = "06.03.01.01.10.AE"
        Designacao = "Administração Central DGESTE (AE)"
        Abreviatura = "DGESTE-AE"

        For Each Row As DataRow In DT.Rows
            Dim IDRI As Integer = Row.Try("PK_ReceitaEstado", 0)

            ' Row.Try("PK_ReceitaEstado", 0) is read again here. It gives the same value as IDRI,
            ' so both statements target the same heading.
            SQLReceita = "UPDATE D_ReceitasEstado SET Rubrica = '" & Rubrica & "', Designacao = '" & Designacao & "', Abreviatura = '" & Abreviatura & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & Row.Try("PK_ReceitaEstado", 0) & "); "
            SQLReceita += "UPDATE E_OrcamentoReceitaValores SET Rubrica = '" & Rubrica & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & IDRI & ")  "

            SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)
        Next

        SQLReceita = "SELECT PK_ReceitaEstado "
        SQLReceita += "FROM  D_ReceitasEstado INNER JOIN "
        SQLReceita += "D_FonteFinanciamento ON D_ReceitasEstado.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ' The 06.05.01.01.10 heading exists only under source 129019 in this step, and it becomes
        ' 06.05.01.01.10.AE.
        SQLReceita += "WHERE (D_ReceitasEstado.AnoEconomico >= 2017) AND (D_ReceitasEstado.Rubrica = '06.05.01.01.10') AND (D_FonteFinanciamento.NumFonteFinanciamento = 129019) "

        DT = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        Rubrica = "06.05.01.01.10.AE"
        Designacao = "Administração Local (AE)"
        Abreviatura = "Administração Local-AE"

        For Each Row As DataRow In DT.Rows
            Dim IDRI As Integer = Row.Try("PK_ReceitaEstado", 0)

            SQLReceita = "UPDATE D_ReceitasEstado SET Rubrica = '" & Rubrica & "', Designacao = '" & Designacao & "', Abreviatura = '" & Abreviatura & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_ReceitaEstado = " & Row.Try("PK_ReceitaEstado", 0) & "); "
            SQLReceita += "UPDATE E_OrcamentoReceitaValores SET Rubrica = '" & Rubrica & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (FK_ReceitaEstado = " & IDRI & ")  "

            SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)
        Next

        ' M_ReceitasNaoCobradas holds the heading code and the funding source number directly. No
        ' join is needed, and only year 2017 is touched here, while the heading renames above
        ' cover 2017 onward.
        SQLReceita = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = '06.03.01.01.10.AE', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ClassificacaoReceita = '06.03.01.01.10') AND (AnoEconomico = 2017) AND (FonteFinanciamento = 119) "
        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        ' Same relabel for source 129019. A rerun matches nothing, because the WHERE requires the
        ' old unsuffixed code.
        SQLReceita = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = '06.03.01.01.10.AE', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ClassificacaoReceita = '06.03.01.01.10') AND (AnoEconomico = 2017) AND (FonteFinanciamento = 129019) "
        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        SQLReceita = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = '06.05.01.01.10.AE', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ClassificacaoReceita = '06.05.01.01.10') AND (AnoEconomico = 2017) AND (FonteFinanciamento = 129019) "
        SQL.X(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        ' One iteration per distinct economic year from 2017 up that has any funding source row.
        ' The new headings are created once per year.
        SQLReceita = "SELECT DISTINCT AnoEconomico FROM D_FonteFinanciamento WHERE AnoEconomico >= 2017 "

        DT = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLReceita, SQL.EmptyParam)

        For Each Row As DataRow In DT.Rows
            Dim AnoE As Integer = Row.Try("AnoEconomico", 0)

            ' A year read as 0, the fallback handed to Try, creates nothing for that row.
            If AnoE = 0 Then

            Else

                ' The same variables are reused for each creation call. Each call receives a
                ' funding source number as text, the constant 5, the heading code, its
                ' description, its abbreviation, the year, and an empty account.
                Rubrica = "06.03.01.01.10.DI"
                Designacao = "Administração Central DGESTE (DI)"
                Abreviatura = "DGESTE-DI"
                conta = ""

                Dim IDfonteF As String = "119"
                ' Source 119 receives five headings: DI, BM, AL, SE and LE. Its AE heading comes
                ' from the rename above.
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.BM"
                Designacao = "Administração Central DGESTE (BM)"
                Abreviatura = "DGESTE-BM"
                conta = ""

                IDfonteF = "119"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.AL"
                Designacao = "Administração Central DGESTE (AL)"
                Abreviatura = "DGESTE-AL"
                conta = ""

                IDfonteF = "119"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.SE"
                Designacao = "Administração Central DGESTE (SE)"
                Abreviatura = "DGESTE-SE"
                conta = ""

                IDfonteF = "119"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.LE"
                Designacao = "Administração Central DGESTE (LE)"
                Abreviatura = "DGESTE-LE"
                conta = ""

                IDfonteF = "119"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)


                Rubrica = "06.03.01.01.10.DI"
                Designacao = "Administração Central DGESTE (DI)"
                Abreviatura = "DGESTE-DI"
                conta = ""

                ' Source 129019 receives the same five 06.03 suffixes plus RF, so it gets six in
                ' total.
                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.BM"
                Designacao = "Administração Central DGESTE (BM)"
                Abreviatura = "DGESTE-BM"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.AL"
                Designacao = "Administração Central DGESTE (AL)"
                Abreviatura = "DGESTE-AL"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.SE"
                Designacao = "Administração Central DGESTE (SE)"
                Abreviatura = "DGESTE-SE"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.LE"
                Designacao = "Administração Central DGESTE (LE)"
                Abreviatura = "DGESTE-LE"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.03.01.01.10.RF"
                Designacao = "Administração Central DGESTE (RF)"
                Abreviatura = "DGESTE-RF"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                ' Under 129019, the 06.05.01.01.10 heading gains RF and BM variants beside the AE
                ' variant renamed earlier.
                Rubrica = "06.05.01.01.10.RF"
                Designacao = "Administração Local (RF)"
                Abreviatura = "Administração Local-RF"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "06.05.01.01.10.BM"
                Designacao = "Administração Local (BM)"
                Abreviatura = "Administração Local-BM"
                conta = ""

                IDfonteF = "129019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)

                Rubrica = "04.01.99.99.10"
                Designacao = "Taxas (Ministério da Educação)"
                Abreviatura = "Taxas"
                conta = ""

                ' The last heading in each year sits under funding source number 123019. Each year
                ' therefore gets fourteen creation calls.
                IDfonteF = "123019"
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(IDfonteF, 5, Rubrica, Designacao, Abreviatura, AnoE, conta)
            End If

        Next
    End Sub


    ''' <summary>
    ''' Rewrites ContaPOC on 2017 postings in three batches: revenue from source 119, revenue from
    ''' source 129019, and cash-sheet and requisition postings. Each batch is one SQL.Q call
    ''' carrying several statements. The revenue rewrites substitute inside the account text. The
    ''' cash-sheet rewrites replace whole values chosen by exact match.
    ''' </summary>
    Private Sub UpdateLancamentosPOC()
        Dim SQLCMD As String
        'Receita estado ................................................................................................................................................................

        SQLCMD = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.063013#119_000_06.03.01.01.10','.0630131111#119_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.063013#119_%'); "
        ' Budget revenue postings are recognised by a nonzero FK_OrcamentoReceitaValor. In LIKE,
        ' the underscore matches any single character, so the filter is looser than the REPLACE
        ' text. REPLACE changes only the exact substring; other matched rows get only the
        ' ModifiedOn and ModifiedBy stamps. Example: 'X.0630132#119_000_06.03.01.01.10' becomes
        ' 'X.0630131111#119_000_06.03.01.01.10.AE'. The two old prefixes, .063013 and .0630132,
        ' both merge into .0630131111.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.0630132#119_000_06.03.01.01.10','.0630131111#119_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.0630132#119_%'); "


        ' Uncollected revenue postings carry a nonzero FK_ReceitaNaoCobrada. Because of the
        ' equality test, the REPLACE swaps the whole value, and a rerun finds nothing to match.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '74271#119_000_06.03.01.01.10','7427111#119_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_ReceitaNaoCobrada <> 0) AND (ContaPOC = '74271#119_000_06.03.01.01.10'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '74171#119_000_06.03.01.01.10','7417111#119_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_ReceitaNaoCobrada <> 0) AND (ContaPOC = '74171#119_000_06.03.01.01.10'); "

        ' Selected by posting type, the 2511 prefix and the exact description. Rerunning writes
        ' the same value again, because the new account still begins with 2511.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251110630131111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5') AND (ContaPOC LIKE '2511%') AND (DescricaoLancamento = 'FF-119 » AC DGESTE (06.03.01.01.10)') "

        ' Sends the five source-119 statements as one batch.
        SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLCMD, SQL.EmptyParam)

        ' Para o 129019

        SQLCMD = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.063014#129019_000_06.03.01.01.10','.06301411#129019_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.063014#129019_%'); "
        ' For source 129019, both .063014 and .0630142 collapse into .06301411 with the .AE
        ' heading suffix.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.0630142#129019_000_06.03.01.01.10','.06301411#129019_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.0630142#129019_%'); "

        ' Same substitution for the 06.05.01.01.10 heading, where .06501 and .065012 both become
        ' .065011.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.06501#129019_000_06.05.01.01.10','.065011#129019_000_06.05.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.06501#129019_%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '.065012#129019_000_06.05.01.01.10','.065011#129019_000_06.05.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_OrcamentoReceitaValor <> 0) AND (ContaPOC LIKE '%.065012#129019_%'); "


        ' Exact-value rewrites for uncollected 129019 revenue. Each one appends digits to the
        ' account prefix and .AE to the heading.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '74151#129019_000_06.03.01.01.10','7415211#129019_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_ReceitaNaoCobrada <> 0) AND (ContaPOC = '74151#129019_000_06.03.01.01.10'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '74251#129019_000_06.03.01.01.10','7425211#129019_000_06.03.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_ReceitaNaoCobrada <> 0) AND (ContaPOC = '74251#129019_000_06.03.01.01.10'); "

        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC, '7432#129019_000_06.05.01.01.10','743211#129019_000_06.05.01.01.10.AE'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (FK_ReceitaNaoCobrada <> 0) AND (ContaPOC = '7432#129019_000_06.05.01.01.10'); "

        ' These two statements differ only in the heading code in the description: 06.03 maps to
        ' 2511106301411 and 06.05 maps to 25111065011.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301411', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5') AND (ContaPOC LIKE '2511%') AND (DescricaoLancamento = 'FF-129019 » AC DGESTE (06.03.01.01.10)'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '25111065011', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5') AND (ContaPOC LIKE '2511%') AND (DescricaoLancamento = 'FF-129019 » AC DGESTE (06.05.01.01.10)') "

        SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLCMD, SQL.EmptyParam)


        ' Folha Cofre e Folha de Vencimento ................................................................................................................................................................


        SQLCMD = "UPDATE M_LancamentoPOC SET ContaPOC = '741111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74111') AND (DescricaoLancamento = 'ReqP'); "
        ' Personnel requisition postings (FCREQPES, description 'ReqP') move from 74111 and 74211
        ' to the six-digit accounts. Matching is by exact value, so a rerun finds nothing.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '742111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '74211') AND (DescricaoLancamento = 'ReqP'); "

        ' Material requisitions are split by the heading prefix in the description. 06.02.0 goes
        ' to the ...1121 accounts and 11.02.0 goes to the ...1122 accounts.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '7411121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74111') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '7421121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74211') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "

        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '7411122', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74112') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '7421122', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '74212') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%') "

        ' The four 2511106301x accounts each gain one digit, keeping their last digit. For
        ' example, 25110630123 becomes 2511106301213.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301211', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25110630121') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301212', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25110630122') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301213', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25110630123') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301214', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25110630124') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 06.02.0%'); "

        ' Same pattern for the 11.02.0 heading. For example, 25111030113 becomes 251111030113.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251111030111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25111030111') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251111030112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25111030112') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251111030113', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25111030113') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%'); "
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251111030114', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE') AND (ContaPOC = '25111030114') AND (DescricaoLancamento LIKE 'Folha Cofre Registo Requisição Material - 11.02.0%') "

        ' Personnel requisition postings on 25110630111 move to 251110630111.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251110630111', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '25110630111'); "
        ' The new account is longer than the old one, so a rerun does not match it again.
        SQLCMD += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660311', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQPES') AND (ContaPOC = '25110660311') "
        ' Sends the whole cash-sheet batch in a single call.
        SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLCMD, SQL.EmptyParam)


    End Sub


    ''' <summary>
    ''' Remaps 2017 guide balance postings (GUIASREPSALDO) on 591-prefixed accounts according to the
    ''' guide's funding source. It reads candidate rows once, then issues one UPDATE per row keyed
    ''' by PK_LancamentoPOC. Only the account and source pairs listed in the Select Case are
    ''' changed. Every other row, including one already remapped, keeps contaC empty and is skipped,
    ''' so a rerun changes nothing.
    ''' </summary>
    Private Sub AtualizaMovimentosPOCGuiasRP()

        Dim SQLLanc As String

        SQLLanc = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.DescricaoLancamento, M_LancamentoPOC.ContaPOC, M_LancamentoPOC.ValorDebito, "
        SQLLanc += "M_LancamentoPOC.ValorCredito, D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaRepSaldos.PK_GuiaRepSaldos "
        SQLLanc += "FROM  M_LancamentoPOC INNER JOIN "
        ' The posting reaches its funding source through the guide it belongs to, via
        ' FK_GuiaMaterial, not through a column of its own.
        SQLLanc += "G_GuiaRepSaldos ON M_LancamentoPOC.FK_GuiaMaterial = G_GuiaRepSaldos.PK_GuiaRepSaldos INNER JOIN "
        SQLLanc += "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        SQLLanc += "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (LEFT(M_LancamentoPOC.ContaPOC, 3) = '591') AND "
        ' LEFT(ContaPOC, 3) = '591' narrows the rows in SQL. The exact account is then checked in
        ' code.
        SQLLanc += "(M_LancamentoPOC.CodigoTipoLancamento = 'GUIASREPSALDO') AND (D_FonteFinanciamento.NumFonteFinanciamento IN (113, 121, 121019, 288, 288019)) "

        Dim DTL As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SQLLanc, SQL.EmptyParam)

        For Each RowL As DataRow In DTL.Rows
            Dim PKlanc As Integer = RowL.Try("PK_LancamentoPOC", 0)
            Dim fonte As Integer = RowL.Try("NumFonteFinanciamento", 0)
            ' Trimmed so that padding does not defeat the exact string comparisons below.
            Dim Conta As String = Trim(RowL.Try("ContaPOC", ""))
            Dim contaC As String = ""

            ' Example: source 121019 with account "5912" gives "59122", while source 121 with the
            ' same account gives "59121". Sources 288 and 288019 map "5916" to "59131" and
            ' "59132".
            Select Case fonte
                Case 113

                    If Conta = "5915" Then
                        contaC = "59151"
                    End If

                Case 121

                    If Conta = "5912" Then
                        contaC = "59121"
                    End If

                Case 121019

                    If Conta = "5912" Then
                        contaC = "59122"
                    End If

                Case 288

                    If Conta = "5916" Then
                        contaC = "59131"
                    End If

                Case 288019

                    If Conta = "5916" Then
                        contaC = "59132"
                    End If

            End Select

            ' An empty contaC means no rule applied, so no statement is sent for that row.
            If contaC <> "" Then
                Dim sqlCMD As String
                sqlCMD = "UPDATE M_LancamentoPOC SET ContaPOC = '" & contaC & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PKlanc & ") "
                SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlCMD, SQL.EmptyParam)
            End If
        Next
    End Sub

End Class
