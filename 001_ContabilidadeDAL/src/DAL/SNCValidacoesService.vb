' Stands in for SNCValidacoesService, the 2018+ (SNC) validation checks service its callers use and no first-commit file declares.
Namespace DAL
    Public Class SNCValidacoesService

    End Class
End Namespace
