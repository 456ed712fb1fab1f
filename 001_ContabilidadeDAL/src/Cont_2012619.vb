' Replaces one SMTP host value in D_Configuracao with another.
Imports MilaLia.Core

Class Cont_2012619
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.619"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Only rows holding exactly the old host change, so other servers are kept and a rerun
        ' matches nothing. Unlike the other updates, this statement sets neither ModifiedOn nor
        ' ModifiedBy.
        Dim strSql As String = "UPDATE D_Configuracao SET SMTP='mail.newhost.example' WHERE smtp='smtp.oldhost.example'"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.619"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 11, 20, 18, 40, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
