' Renames four management-body descriptions to gender-inclusive forms, in one batch sent through a
' single SQL.X call on the Contabilidade connection.
Imports System.Data.SqlClient

Friend Class Cont_2012229
    Inherits AtualizacaoHelper
    Implements IUpdateBD
    Dim _LogVersao As String = "Atualizacao 2012.229"
#Region "IUpdateBD"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        Dim strSql As String
        ' Each WHERE needs an exact match on the old text, and no new text equals an old one, so a
        ' rerun changes nothing. The statements are joined with semicolons into one command.
        strSql = "UPDATE D_OrgaoGestao SET Descricao = 'Diretor(a)' WHERE Descricao = 'Diretor'; "
        strSql &= "UPDATE D_OrgaoGestao SET Descricao = 'Diretor(a) Executivo(a)' WHERE Descricao = 'Diretor Executivo'; "
        strSql &= "UPDATE D_OrgaoGestao SET Descricao = 'Diretor(a) Pedagógico(a)' WHERE Descricao = 'Diretor Pedagógico'; "
        strSql &= "UPDATE D_OrgaoGestao SET Descricao = 'Diretor(a) Técnico-Pedagógico(a)' WHERE Descricao = 'Diretor Técnico-Pedagógico' "
        MilaLia.Core.SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, MilaLia.Core.SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.229"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 4, 12, 13, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region


End Class
