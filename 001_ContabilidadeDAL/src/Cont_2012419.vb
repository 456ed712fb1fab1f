' Update step 2012.419 targets the same two accounts as step 2012.418, but it filters on Deleted =
' 0 instead of Ativa = 0. Any not-yet-deleted 2019 row with that code and description is marked,
' active or not. A rerun changes nothing, because marked rows no longer match, so ModifiedBY keeps
' the first run's value.
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012419
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.419"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim StrSql As String = ""

        ' The Deleted = 0 filter is what makes this statement idempotent.
        StrSql = "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (CodigoConta = '751123119') AND (AnoCivil = 2019) AND (Deleted = 0) AND (Descricao = 'Transferências e subsídios obtidos'); "
        StrSql += "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (CodigoConta = '751129121') AND (AnoCivil = 2019) AND (Deleted = 0) AND (Descricao = 'Transferências e subsídios obtidos - Correntes') "

        SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.419"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 08, 09, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
