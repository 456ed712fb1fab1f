' Update step 2012.418 soft-deletes two 2019 D_ContasPOC accounts. Each account is matched on
' code, year, exact description and Ativa = 0, so an active row with the same code is left alone.
' Both UPDATEs are joined with a semicolon and sent in one SQL.X call. A rerun sets Deleted again
' on the same rows and only refreshes ModifiedON and ModifiedBY.
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012418
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.418"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim StrSql As String = ""

        ' Descricao must match exactly, accents included, or the row is not touched.
        StrSql = "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (CodigoConta = '751123119') AND (AnoCivil = 2019) AND (Ativa = 0) AND (Descricao = 'Transferências e subsídios obtidos'); "
        StrSql += "UPDATE D_ContasPOC SET Deleted = 1, ModifiedON = GETDATE(), ModifiedBY = '" + _LogVersao + "' WHERE (CodigoConta = '751129121') AND (AnoCivil = 2019) AND (Ativa = 0) AND (Descricao = 'Transferências e subsídios obtidos - Correntes') "

        SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.418"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 08, 08, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


End Class
