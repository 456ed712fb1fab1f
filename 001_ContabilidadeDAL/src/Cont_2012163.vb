' Applies a batch of corrections to POC accounting entries in the Contabilidade database. ChildRun
' first runs five set-based UPDATEs, each swapping an account prefix for specific entry types. It
' then loads the 2016 FOLHASVAUTPAG payment entries on 262.1 accounts and reads the
' employer-entity flags of their payroll sheets from the Pessoal database. Each matching entry's
' account and description are rewritten row by row. Every changed row is stamped with ModifiedBy
' 'Atualizacao 2012.163', the same tag that Version returns.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012163
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        'NOTA CREDITO (Pendente) - AR - Correção da conta POC
        Dim query As String
        ' REPLACE swaps every occurrence of the prefix in the string, but the WHERE clause only
        ' selects rows where it sits at the start. Once a row is rewritten it no longer matches,
        ' so running the statement again changes nothing.
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'736#','728#'), ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() "
        query &= "WHERE (CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (LEFT(ContaPOC, 4) = '736#')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        'SALARIOS DE NOVEMBRO - Correção Conta POC
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'245.111#','242.111#'), ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() "
        ' This is the same prefix swap for IRS/IRSS payroll entries. The LEFT length of 8 equals
        ' the length of '245.111#', so '245.111#ABC' becomes '242.111#ABC' while '245.1110#' is
        ' left alone.
        query &= "WHERE (CodigoTipoLancamento = 'FOLHASV') AND (DescricaoLancamento IN ('IRS', 'IRSS')) AND (LEFT(ContaPOC, 8) = '245.111#')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        'GUIAS DE ENTIDADES PUBLICAS - Correção Conta POC
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'245.111#','242.111#'), ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() "
        query &= "WHERE (CodigoTipoLancamento = 'GUIASPAUTPAG') AND (DescricaoLancamento IN ('IRS', 'IRSS')) AND (LEFT(ContaPOC, 8) = '245.111#')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        ' The 245.112# to 242.112# swap repeats the two statements above for the other account,
        ' again for both FOLHASV and GUIASPAUTPAG.
        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'245.112#','242.112#'), ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() "
        query &= "WHERE (CodigoTipoLancamento = 'FOLHASV') AND (DescricaoLancamento IN ('IRS', 'IRSS')) AND (LEFT(ContaPOC, 8) = '245.112#')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        query = "update M_LancamentoPOC set ContaPOC = replace(ContaPOC,'245.112#','242.112#'), ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() "
        query &= "WHERE (CodigoTipoLancamento = 'GUIASPAUTPAG') AND (DescricaoLancamento IN ('IRS', 'IRSS')) AND (LEFT(ContaPOC, 8) = '245.112#')"
        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)


        query = "SELECT PK_LancamentoPOC, ContaPOC, FK_FolhaVencimentos, DescricaoLancamento "
        query &= "FROM M_LancamentoPOC "
        ' Only 2016 entries with a payroll sheet key above zero are loaded, so every row in
        ' dtPagamentos carries a sheet key to look up below.
        query &= "WHERE (CodigoTipoLancamento = 'FOLHASVAUTPAG') AND (AnoEconomico = 2016) AND (LEFT(ContaPOC, 5) = '262.1') AND (FK_FolhaVencimentos > 0) "
        Dim dtPagamentos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        Dim listaFolhas As List(Of Integer) = dtPagamentos.Distinct("FK_FolhaVencimentos").ToList
        ' The guard avoids building an IN clause with no values, which SQL Server would reject;
        ' with no payments nothing further runs.
        If listaFolhas.Count > 0 Then
            query = "SELECT PK_FolhasVencimentosDescricao, EntidadePatronalADSE, EntidadePatronalCGA, EntidadePatronalSS "
            query &= "FROM FolhasVencimentosDescricao "
            query &= "WHERE (PK_FolhasVencimentosDescricao IN " & BuildIN(listaFolhas, "") & ") "
            ' The sheet flags live in the Pessoal database, so they are fetched in one query and
            ' matched in memory rather than by a SQL join.
            Dim dtFolhas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, query, SQL.EmptyParam)

            For Each r As DataRow In dtPagamentos.Rows
                Dim pk As Integer = r.Try("PK_LancamentoPOC", 0)
                Dim pkFolha As Integer = r.Try("FK_FolhaVencimentos", 0)

                Dim EntPatronalADSE As Boolean = False
                Dim EntPatronalCGA As Boolean = False
                Dim EntPatronalSS As Boolean = False
                Dim isLiquidoSV As Boolean = False

                Dim ContaPOC As String = r.Try(Of String)("ContaPOC", "")
                Dim DescricaoLancamento As String = r.Try(Of String)("DescricaoLancamento", "")


                ' A '_D' anywhere in the account selects the 11 variant of the target account
                ' below; otherwise the 12 variant is used.
                If ContaPOC.Contains("_D") Then isLiquidoSV = True


                ' Rows whose sheet is absent from dtFolhas are skipped and left unchanged.
                Dim dre() = dtFolhas.Select("PK_FolhasVencimentosDescricao = " & pkFolha & "")
                If Not dre Is Nothing AndAlso dre.Count > 0 Then
                    EntPatronalADSE = dre(0).Try(Of Boolean)("EntidadePatronalADSE", False)
                    EntPatronalCGA = dre(0).Try(Of Boolean)("EntidadePatronalCGA", False)
                    EntPatronalSS = dre(0).Try(Of Boolean)("EntidadePatronalSS", False)

                    Dim LimpaConta As String = ""

                    ' Only the segment between the first and second '#' is kept as the account
                    ' suffix, so whatever precedes the first '#' is replaced.
                    Dim s() As String : s = Split(ContaPOC, "#")
                    Dim NovaConta As String = s(1)


                    ' Select Case True takes the first flag that is set, checked in the order
                    ' ADSE, CGA, SS. For example, '262.1#REMULIQUIDAS_D' on an ADSE sheet becomes
                    ' '245.111#ENTPATRONALADSE_D'. When no flag is set, LimpaConta stays empty.
                    Select Case True
                        Case EntPatronalADSE 'Sim
                            If isLiquidoSV Then
                                LimpaConta = "245.111"
                            Else
                                LimpaConta = "245.112"
                            End If
                            DescricaoLancamento = Replace(DescricaoLancamento, "Remunerações e abonos", "Entidade Patronal ADSE")
                            NovaConta = Replace(NovaConta, "REMULIQUIDAS", "ENTPATRONALADSE")
                        Case EntPatronalCGA
                            If isLiquidoSV Then
                                LimpaConta = "245.211"
                            Else
                                LimpaConta = "245.212"
                            End If
                            DescricaoLancamento = Replace(DescricaoLancamento, "Remunerações e abonos", "Entidade Patronal CGA")
                            NovaConta = Replace(NovaConta, "REMULIQUIDAS", "ENTPATRONALCGA")
                        Case EntPatronalSS
                            If isLiquidoSV Then
                                LimpaConta = "245.311"
                            Else
                                LimpaConta = "245.312"
                            End If
                            DescricaoLancamento = Replace(DescricaoLancamento, "Remunerações e abonos", "Entidade Patronal SS")
                            NovaConta = Replace(NovaConta, "REMULIQUIDAS", "ENTPATRONALSS")

                        Case Else
                    End Select

                    ' An empty LimpaConta means no employer flag was set, so the entry keeps its
                    ' account and description.
                    If LimpaConta <> "" Then

                        LimpaConta = LimpaConta & "#" & NovaConta

                        ' Single quotes are doubled so the account and description can be embedded
                        ' as SQL string literals.
                        query = "update M_LancamentoPOC set ContaPOC = '" & Replace(LimpaConta, "'", "''") & "', DescricaoLancamento = '" & Replace(DescricaoLancamento, "'", "''") & "', ModifiedBy='Atualizacao 2012.163', ModifiedOn=GETDATE() WHERE (PK_LancamentoPOC = " & pk & ")"
                        SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
                    End If

                End If
            Next
        End If


    End Sub


    ''' <summary>
    ''' Returns the same tag that every statement in ChildRun writes to ModifiedBy.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.163"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Returns a fixed creation timestamp through IUpdateBD.
            Return New Date(2016, 9, 6, 10, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' This is the IUpdateBD entry point; it hands the school key to MotherRun and does not call
    ''' ChildRun itself.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
