' Rewrites account codes on journal entries in M_LancamentoPOC for two economic years. First,
' entries of two saldo-return types move from account 251721 to 25271199. Then, for entries whose
' account starts with 7399, the 7399 part is replaced by 74121 or 74221, depending on the
' UsaContaTesouro flag read from D_Escola. Only ContaPOC and the audit columns change; amounts are
' not touched.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Friend Class Cont_2012195
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.195"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        'CORRIGE CONTA AREBITADA PARA CONSTAR ESCOLAS.
        'RETIRASTE COMO APENAS ADICIONOU UM 9 NAO HÁ NECESSIDADE DE SE MEXER NO VALOR 
        Dim strSql As String = "SELECT PK_LancamentoPOC FROM M_LancamentoPOC WHERE (AnoEconomico IN (2016, 2017)) AND (ContaPOC = '251721') AND (CodigoTipoLancamento IN ('GUIASREPSALDO', 'FCGUIASREPSALDO')) "
        ' Each matching entry is updated by its own statement, keyed by PK_LancamentoPOC, so
        ' entries of other years, accounts or types stay as they are.
        Dim REGISTOS As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        Dim PK_LancamentoPOC As Integer

        For Each rw As DataRow In REGISTOS.Rows
            PK_LancamentoPOC = rw.Try("PK_LancamentoPOC", 0)

            strSql = "UPDATE M_LancamentoPOC SET ContaPOC = '25271199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        Next
        '==================================

        Dim PorAnos As Boolean = False

        strSql = "SELECT DISTINCT UsaContaTesouro FROM D_Escola "
        REGISTOS = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        If REGISTOS.Rows.Count > 0 Then
            ' With SELECT DISTINCT, the flag comes from whichever row is returned first. If
            ' schools disagree, the other value is ignored, and with no schools PorAnos stays
            ' False.
            PorAnos = REGISTOS.Rows(0).Try(Of Boolean)("UsaContaTesouro", False)
        End If

        'CORRIGE CONTA j DEBITADA PARA CONSTAR ESCOLAS.   
        'RETIRASTE COMO APENAS ADICIONOU UM 1 NAO HÁ NECESSIDADE DE SE MEXER NO VALOR 
        strSql = "SELECT PK_LancamentoPOC, DescricaoLancamento, ContaPOC FROM M_LancamentoPOC WHERE (AnoEconomico IN (2016, 2017)) AND (LEFT(ContaPOC, 4) = '7399') "
        REGISTOS = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        Dim DescricaoLancamento, ContaPOC As String
        For Each rw As DataRow In REGISTOS.Rows
            PK_LancamentoPOC = rw.Try("PK_LancamentoPOC", 0)
            DescricaoLancamento = rw.Try("DescricaoLancamento", "")

            If Not DescricaoLancamento.Contains("02.02.01.01") And Not DescricaoLancamento.Contains("02.02.05.01") Then Continue For


            ContaPOC = rw.Try("ContaPOC", "")
            ' Only a plain 7399 or a code containing 123 passes. For example, 7399123 becomes
            ' 74121123 (or 74221123), while 7399500 is skipped. REPLACE swaps every occurrence of
            ' 7399 in the code.
            If ContaPOC <> "7399" AndAlso Not ContaPOC.Contains("123") Then Continue For

            ' When PorAnos is True (UsaContaTesouro set), 74121 is used; otherwise 74221.
            If PorAnos Then
                strSql = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'7399','74121'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
            Else
                strSql = "UPDATE M_LancamentoPOC SET ContaPOC = REPLACE(ContaPOC,'7399','74221'), ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ")"
            End If
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.195"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 16, 17, 45, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
