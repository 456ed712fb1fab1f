' Stands in for SNCMapasService, the SNC statements service its callers use and no first-commit file declares.
Namespace DAL
    Public Class SNCMapasService

    End Class
End Namespace
