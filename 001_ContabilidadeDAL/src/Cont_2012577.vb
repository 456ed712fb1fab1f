' Recodes financing source 483102 as 48B102 for the fixed economic year. It covers
' D_FonteFinanciamento, G_GuiaReceita, M_ReceitasNaoCobradas, M_FolhaCofreApagada,
' D_POCEFundosDisponiveis and, when it exists, the per-year M_LancamentoPOC table. A lookup of the
' new code runs first and ends the update when the code is found, so a rerun does not repeat the
' changes.
Imports System.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Class Cont_2012577
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.577"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim strSQL As String = "SELECT TOP 1 PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE AnoEconomico=2023 AND NumFonteFinanciamento='48B102'"
        Dim dtResultado As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        ' Any existing 48B102 row for the year stops every later step, even if that code was
        ' created by other means.
        If dtResultado.Rows.Count > 0 Then Exit Sub

        ' Descricao is overwritten with the code as well.
        strSQL = "UPDATE D_FonteFinanciamento SET NumFonteFinanciamento='48B102', Descricao='48B102', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
            "AnoEconomico=2023 AND NumFonteFinanciamento='483102'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "UPDATE G_GuiaReceita SET FonteFinanciamento='48B102', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
            "AnoEconomico=2023 AND FonteFinanciamento='483102'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "UPDATE M_ReceitasNaoCobradas SET FonteFinanciamento='48B102', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
            "AnoEconomico=2023 AND FonteFinanciamento='483102'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        strSQL = "UPDATE M_FolhaCofreApagada SET FFReceitaNaoCobrada='48B102', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
            "AnoEconomico=2023 AND FFReceitaNaoCobrada='483102'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' This table stores the code with an FF prefix, in a column spelled FonteFinaciamento, and
        ' filters on Ano rather than AnoEconomico.
        strSQL = "UPDATE D_POCEFundosDisponiveis SET FonteFinaciamento='FF 48B102', ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
            "Ano=2023 AND FonteFinaciamento='FF 483102'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

        ' The ledger table exists per year, so it is checked before being touched.
        If VerificaExisteTabela("M_LancamentoPOC_2023") Then
            ' First pass rewrites the form where the prefix and the code appear together:
            ' 483#483102_ becomes 48B#48B102_.
            strSQL = "UPDATE M_LancamentoPOC_2023 SET ContaPOC=REPLACE(ContaPOC,'483#483102_','48B#48B102_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
                "ContaPOC LIKE '%483#483102_%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)

            ' Second pass rewrites the code after any other prefix. In LIKE the trailing
            ' underscore matches any single character, but REPLACE changes only the exact text.
            strSQL = "UPDATE M_LancamentoPOC_2023 SET ContaPOC=REPLACE(ContaPOC,'#483102_','#48B102_'), ModifiedOn=GETDATE(), ModifiedBy='" & _LogVersao & "' WHERE " &
                "ContaPOC LIKE '%#483102_%'"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.EmptyParam)
        End If
    End Sub

    Public Overrides Function Version() As String

        Return "2012.577"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 31, 10, 15, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
