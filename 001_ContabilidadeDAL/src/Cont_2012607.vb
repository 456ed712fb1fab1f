' Replaces the codigoPOCH value '10.1.' with '10.1' in G_GuiaReceitaPOCH and stamps ModifiedBy
' with _LogVersao.
Imports MilaLia.Core

Class Cont_2012607
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.607"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Only the exact value with the trailing dot matches, so rows already at '10.1' are
        ' untouched and a rerun changes nothing.
        Dim strSql As String = "UPDATE G_GuiaReceitaPOCH SET codigoPOCH='10.1', modifiedon=GETDATE(), modifiedby=@ut WHERE codigoPOCH='10.1.'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))
    End Sub

    Public Overrides Function Version() As String
        Return "2012.607"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 5, 9, 11, 23, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
