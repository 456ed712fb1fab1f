' Carries the 2025 activity renumbering into D_Folio descriptions by swapping each old 'Ativ.'
' number for its new one: 191 and 192 to 510, 190 to 509, 197 to 517, 198 to 515, and 199 to 514.
' Nothing runs unless a 2025 folio exists. Each pair is its own UPDATE and is stamped with this
' step's label.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core

Class Cont_2012628
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.628"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, "SELECT TOP 1 PK_Folio FROM D_Folio WHERE AnoEconomico=2025", SQL.EmptyParam)
        ' Any single 2025 folio is enough to go ahead. Each UPDATE filters by year again on its
        ' own.
        If dt.Rows.Count = 0 Then Exit Sub

        Dim strSql As String
        ' LIKE '%Ativ.191' matches only descriptions ending in that text, while REPLACE swaps
        ' every occurrence inside a matched description. For example, 'Folio Ativ.191' becomes
        ' 'Folio Ativ.510'. After that the row no longer ends in the old number, so a rerun
        ' changes nothing.
        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.191','Ativ.510'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.191' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        ' 191 and 192 both map to 510, so after these two updates those folios share the same
        ' suffix.
        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.192','Ativ.510'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.192' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.190','Ativ.509'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.190' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.197','Ativ.517'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.197' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.198','Ativ.515'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.198' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

        strSql = "UPDATE D_Folio SET Descricao=REPLACE(Descricao,'Ativ.199','Ativ.514'), ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Descricao LIKE '%Ativ.199' AND AnoEconomico=2025"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.628"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2025, 1, 30, 12, 20, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub

End Class
