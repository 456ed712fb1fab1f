' Changes the project code 751408 to 751409 on a narrowly matched set of G_GuiaReceitaModulo rows
' and stamps ModifiedBy with _LogVersao.
Imports MilaLia.Core

Class Cont_2012617
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.617"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Codigo, FF 513017, Modulo 1 and the exact DescricaoProjeto must all match. Other modules
        ' that share code 751408 keep it, and a rerun finds nothing to change.
        Dim strSql As String = "UPDATE G_GuiaReceitaModulo SET Codigo='751409', ModifiedOn=GETDATE(), ModifiedBy=@ut WHERE Codigo ='751408' AND FF='513017' AND Modulo=1 AND DescricaoProjeto='CFD 3ª Tranche'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("ut", _LogVersao))

    End Sub

    Public Overrides Function Version() As String
        Return "2012.617"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 11, 11, 9, 15, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
