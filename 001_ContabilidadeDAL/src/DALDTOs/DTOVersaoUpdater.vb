' Carries one updater version record: day, version text, numeric version, log location and error
' text, all set once by the constructor without validation.
Namespace DALDTOs
Public Class DTOVersaoUpdater
    Public Property _Dia As Date
    Public Property _Versao As String
    Public Property _VersaoNumerico As Long 'maior - mais recente
    Public Property _UrlLOG As String
    Public Property _Erro As String

    Public Sub New(Dia As Date, Versao As String, VersaoNumerico As Long, UrlLOG As String, Erro As String)
        _Dia = Dia
        _Versao = Versao
        _VersaoNumerico = VersaoNumerico
        _UrlLOG = UrlLOG
        _Erro = Erro
    End Sub
End Class
End Namespace
