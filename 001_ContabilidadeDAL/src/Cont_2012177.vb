' Replaces NULL SASE links with 0: FK_EncargoSASE in m_encargo and FK_RelacaoNecessidadeSASE in
' M_RelacaoNecessidades.
Imports MilaLia.Core

Friend Class Cont_2012177
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim Query As String = ""

        ' Both UPDATE statements go to the server as one batch in a single SQL.X call, separated
        ' by the semicolon. Rows already holding a value are left alone, so a rerun changes
        ' nothing.
        Query = "update m_encargo set FK_EncargoSASE=0 where FK_EncargoSASE is null; "
        Query += "update M_RelacaoNecessidades set FK_RelacaoNecessidadeSASE=0 where FK_RelacaoNecessidadeSASE is null"

        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.177"
    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 12, 7, 19, 35, 0)
        End Get

    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
