' Holds school, version, site and user data as settable properties, plus two display strings built
' from AppVersion, which must be set before either string is read.
Imports ContabilidadeDAL.DAL

Imports GALMELIO.SubSistema

Namespace Tasks
    Public Class TaskCommonData

        Public Property IDEscola As Integer
        Public Property NIFEscola As Integer
        Public Property NomeEscola As String
        Public Property AppVersion As System.Version
        Public Property UrlSite As String
        Public Property SiteFilePath As String
        Public Property LogUser As String

        Friend ReadOnly Property PrettyPrintVersion() As String
            Get
                Return String.Format("{0}.{1:D3}", AppVersion.Major, AppVersion.Minor)
            End Get
        End Property

        Friend ReadOnly Property PrettyPrintVersionWRevision() As String
            Get
                Return String.Format("{0}.{1:D3} r{2}", AppVersion.Major, AppVersion.Minor, AppVersion.Revision)
            End Get
        End Property


    End Class
End Namespace
