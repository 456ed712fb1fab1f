' Renames the description of one chart-of-accounts (POC) entry, then moves matching
' payroll-payment ledger entries from an old account to a new one for two account pairs.
' CheckPagFolhaVencSSComoADSE_ND reads entries from the accounting database and looks up each
' entry's payroll in the personnel database. It re-points an entry only when its amount equals one
' payroll rubric line that is flagged as a social-security employer charge. A moved entry no
' longer carries the old account, so a second run leaves it alone.
Imports SubSonic
Imports Inovar.MOD.Configuracoes
Imports Inovar.MOD.Comum
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012314
    Inherits AtualizacaoHelper
    Implements IUpdateBD


    ' ReSharper disable once InconsistentNaming
    Dim _LogVersao As String = "Atualizacao 2012.314"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' The shared routine receives _LogVersao, so the renamed account carries this update's
        ' audit stamp.
        ContabilidadeDAL.DAL.ActualizacoesFuncoes.UpdateContasPOC_DescricaoConta("6322991", "Outros abonos variáveis", _LogVersao)
        ' Each call takes (current account, replacement account). Both strings are used verbatim:
        ' the first as the ContaPOC filter and the second as the new ContaPOC value.
        CheckPagFolhaVencSSComoADSE_ND("2452222#111_000_ADSE_PATRONAL_ND", "2451211112#111_000_SS_PATRONAL_ND")
        CheckPagFolhaVencSSComoADSE_ND("2452212#243_000_ADSE_PATRONAL_ND", "2451212432#243_000_SS_PATRONAL_ND")
    End Sub

    '** AS CONTAS TEM ORÇAMENTO AÇÃO / ND
    Private Sub CheckPagFolhaVencSSComoADSE_ND(ByVal Conta As String, ByVal NovaConta As String)

        ' Only entries for the fixed economic year on the given account are read. They must be
        ' linked to a payroll (FK_FolhaVencimentos > 0) and be of the payroll-payment type.
        ' Entries already moved to NovaConta fail the ContaPOC filter.
        Dim strSql As String = "select * from M_LancamentoPOC where (AnoEconomico=2018) and (ContaPOC='" & Conta & "') and (FK_FolhaVencimentos>0) and (CodigoTipoLancamento='FCPAGFOLHASV')"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        For Each row As DataRow In dt.Rows
            Dim pkLancamentoPOC As Integer = row.Try("PK_LancamentoPOC", 0)
            Dim fkFolha As Integer = row.Try("FK_FolhaVencimentos", 0)
            Dim ValorCredito As Double = row.Try("ValorCredito", 0.0)
            Dim ValorDebito As Double = row.Try("ValorDebito", 0.0)
            ' An entry holds its amount on one side only. Credit wins when positive, otherwise
            ' debit is used: credit 0 and debit 312.40 gives 312.40.
            Dim Valor As Double = If(ValorCredito > 0.0, ValorCredito, ValorDebito)
            ' ReSharper disable once StringLiteralTypo
            strSql = "select PK_FolhasVencimentosDescricaoRubricas, (FolhasVencimentosDescricaoRubricas.Activ190Valor+FolhasVencimentosDescricaoRubricas.Activ191Valor+FolhasVencimentosDescricaoRubricas.Activ192Valor+FolhasVencimentosDescricaoRubricas.Activ197Valor+FolhasVencimentosDescricaoRubricas.Activ198Valor+FolhasVencimentosDescricaoRubricas.Activ957Valor) AS Total "
            ' ReSharper disable once StringLiteralTypo
            strSql = strSql & "from FolhasVencimentosDescricao inner join "
            ' ReSharper disable once StringLiteralTypo
            strSql = strSql & "FolhasVencimentosDescricaoRubricas on PK_FolhasVencimentosDescricao=FK_FolhaVencimentosDescricao inner join "
            ' ReSharper disable once StringLiteralTypo
            strSql = strSql & "TabelaRubricas on FK_Rubrica=Pk_TabelaRubrica "
            ' ReSharper disable once StringLiteralTypo
            strSql = strSql & "where (PK_FolhasVencimentosDescricao = " & fkFolha & ") and (EntidadePatronalADSE = 0) and (EntidadePatronalSS = 1) and (Docente = 0) "
            ' One row comes back per rubric line of the payroll. Total adds the six activity value
            ' columns of that line. Only lines whose rubric is an SS employer charge, not an ADSE
            ' employer charge, and non-teaching are returned.
            Dim dt2 As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSql, SQL.EmptyParam)
            For Each row2 As DataRow In dt2.Rows
                Dim ValorSS As Double = row2.Try("Total", 0.0)
                ' The entry is compared with each rubric line separately, not with the sum of all
                ' lines. Both sides pass through Arredonda with 2 before the equality test.
                If DAL.UtilService.Arredonda(Valor, 2) = DAL.UtilService.Arredonda(ValorSS, 2) Then
                    strSql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & NovaConta & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Me._LogVersao & "' WHERE (PK_LancamentoPOC = " & pkLancamentoPOC & ")"
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                    ' Leaving at the first matching line keeps the entry from being updated again
                    ' by later lines.
                    Exit For
                End If
            Next
        Next
    End Sub

    Public Overrides Function Version() As String
        Return "2012.314"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2018, 02, 12, 11, 30, 0)
        End Get
    End Property

    ''' <summary>
    ''' IUpdateBD entry point; it hands the school key to the inherited MotherRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run

        MotherRun(pkEscola)

    End Sub

End Class
