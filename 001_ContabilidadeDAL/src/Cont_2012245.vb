' Reassigns 2017 accounting entries from account 268315 to an account chosen by each linked
' receipt's funding source, and also adds a column and renames an economic classification.
' ChildRun drives the work in order: it calls CriaCampo, then
' CorrigeMovimentosPOC_Liquidacao_FC_Ase, then the classification rename. The correction runs two
' passes with the same source-to-account mapping. Each pass reads candidate entries, updates each
' one that maps, and writes a D_LOG row holding the old account. Every write carries _LogVersao as
' its author tag.
Imports InovarDal
Imports System.Data

Class Cont_2012245
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Used as ModifiedBy, CreatedBy and TipoLOG on every row this class writes, so its changes can
    ''' be found by this tag.
    ''' </summary>
    Private _LogVersao As String = "Atualizacao 2012.245"

    ''' <summary>
    ''' CriaCampo gets a table name, a column name, a column type and an empty-string literal, all
    ''' for ContaPOCDoBanco.R_Diferenca.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)
        CriaCampo("ContaPOCDoBanco", "R_Diferenca", "VARCHAR(100) NULL", "''")
        CorrigeMovimentosPOC_Liquidacao_FC_Ase()
        DAL.ActualizacoesFuncoes.UpdateNome_ClassifEconomica("02", "02", "19", "Assistência técnica", "", "", _LogVersao)

    End Sub

    ''' <summary>
    ''' The first pass takes entries linked to a receipt through FK_ReceitaNaoCobrada and whose
    ''' account begins with "268315#". The second pass takes FCRECCOL5 entries whose account is
    ''' exactly "268315", linked through the cash sheet.
    ''' </summary>
    Private Sub CorrigeMovimentosPOC_Liquidacao_FC_Ase()
        Dim SQL As String = ""
        'Regularização da entrega na ase do valor liquidado em 2016 e pago em 2017 (no momento do pagamento um lancamento de POC 2P para 4P com conta 268315)
        SQL = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento "
        SQL &= "FROM M_LancamentoPOC INNER JOIN "
        SQL &= "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_ReceitaNaoCobrada = M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada "
        ' The seven-character prefix check includes the '#', so only accounts with 268315 followed
        ' by a sub-account part are selected. This matches the "268315#" that Replace looks for
        ' below.
        SQL &= "WHERE (M_LancamentoPOC.CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (LEFT(M_LancamentoPOC.ContaPOC, 7) = '268315#') AND "
        SQL &= "(M_LancamentoPOC.AnoEconomico = 2017) AND (M_ReceitasNaoCobradas.RegistoASE <> 0) AND (M_ReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASE = 1) "
        ' Sources 129 and 129019 are excluded. Their "129" prefix would only map back to 268315.
        SQL &= "AND (NOT (M_ReceitasNaoCobradas.FonteFinanciamento IN (129, 129019))) "

        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        For Each DR As DataRow In DT.Rows
            Dim PKLancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "PK_LancamentoPOC", 0)
            Dim ContaPOC As String = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "ContaPOC", "")
            Dim fonte As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "FonteFinanciamento", 0)
            Dim contaPOCFonte As String = ""

            ' The account comes from the first three digits of the source. For example, 123045
            ' gives "123", which maps to 268312. A source with fewer than three digits falls
            ' through to Case Else.
            Select Case Left(CStr(fonte), 3)
                Case "123"
                    contaPOCFonte = "268312"
                Case "243"
                    contaPOCFonte = "268313"
                Case "129"
                    contaPOCFonte = "268315"
                Case "119"
                    contaPOCFonte = "268317"
                ' An unmapped prefix leaves contaPOCFonte empty, so the If below skips the row and
                ' nothing is written for it.
                Case Else

            End Select

            If contaPOCFonte <> "" Then
                ' For example, "268315#A1" with source 243010 becomes "268313#A1". Only the prefix
                ' changes and the sub-account part is kept.
                Dim novaContaPOC As String = Replace(ContaPOC, "268315#", contaPOCFonte & "#")
                ' The UPDATE and the log INSERT are sent together in one X call. Single quotes in
                ' account values are doubled so they stay valid inside the SQL literals.
                SQL = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(novaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PKLancamentoPOC & "); "
                SQL &= "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' The log stores the entry's key and its account before the change, which keeps a
                ' record of what each entry held.
                SQL &= "VALUES (2017, '" & _LogVersao & "','PK:" & PKLancamentoPOC & ";CONTAPOC:" & Replace(ContaPOC, "'", "''") & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "

                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
            End If
        Next

        SQL = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento "
        SQL &= "FROM M_LancamentoPOC INNER JOIN "
        ' This join is on the shared FK_FolhaCofre, so one entry can come back once per matching
        ' receipt. The rows come in receipt order and only an entry's first row is applied, so its
        ' first receipt decides the account, as the posting takes the first receipt's source.
        SQL &= "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_FolhaCofre = M_ReceitasNaoCobradas.FK_FolhaCofre "
        SQL &= "WHERE (M_LancamentoPOC.CodigoTipoLancamento = 'FCRECCOL5') AND (M_LancamentoPOC.AnoEconomico = 2017) AND (M_ReceitasNaoCobradas.RegistoASE <> 0) AND "
        SQL &= "(M_ReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASE = 1) AND (NOT (M_ReceitasNaoCobradas.FonteFinanciamento IN (129, 129019))) AND "
        ' This is an exact match, so the Replace below swaps the whole value. For example,
        ' "268315" with source 119001 becomes "268317".
        SQL &= "(M_LancamentoPOC.ContaPOC = '268315') "
        SQL &= "ORDER BY M_ReceitasNaoCobradas.NumeroRecebimento, M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada"

        DT = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        ' Add returns False for a key already seen, which is how the later rows of a duplicated
        ' entry are skipped.
        Dim lancamentosTratados As New HashSet(Of Integer)
        For Each DR As DataRow In DT.Rows
            Dim PKLancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "PK_LancamentoPOC", 0)
            If Not lancamentosTratados.Add(PKLancamentoPOC) Then Continue For
            Dim ContaPOC As String = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "ContaPOC", "")
            Dim fonte As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DR, "FonteFinanciamento", 0)
            Dim contaPOCFonte As String = ""

            Select Case Left(CStr(fonte), 3)
                Case "123"
                    contaPOCFonte = "268312"
                Case "243"
                    contaPOCFonte = "268313"
                Case "129"
                    contaPOCFonte = "268315"
                Case "119"
                    contaPOCFonte = "268317"
                Case Else

            End Select

            If contaPOCFonte <> "" Then
                Dim novaContaPOC As String = Replace(ContaPOC, "268315", contaPOCFonte)
                SQL = "UPDATE M_LancamentoPOC SET ContaPOC = '" & Replace(novaContaPOC, "'", "''") & "', ModifiedON = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PKLancamentoPOC & "); "
                SQL &= "INSERT INTO D_LOG (AnoEconomico, TipoLOG, RegistoLOG, AnexoLOG, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                SQL &= "VALUES (2017, '" & _LogVersao & "','PK:" & PKLancamentoPOC & ";CONTAPOC:" & Replace(ContaPOC, "'", "''") & "', NULL, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "') "

                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the same number that _LogVersao embeds.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.245"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 05, 24, 10, 0, 0)
        End Get
    End Property

    ''' <summary>
    ''' The IUpdateBD entry point hands off to the inherited MotherRun instead of calling ChildRun
    ''' directly.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
