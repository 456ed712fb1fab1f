' Carries four strings, an old and a new account code each with its classification, filled by the
' constructor in that order and exposed as writable properties.
Namespace DAL
Public Class DTOAntigoNovo
    Public Property _ContaAntiga As String
    Public Property _ClassifAntiga As String
    Public Property _ContaNova As String
    Public Property _ClassifNova As String

    Public Sub New(ContaAntiga As String, ClassifAntiga As String, ContaNova As String, ClassifNova As String)
        _ContaAntiga = ContaAntiga
        _ClassifAntiga = ClassifAntiga
        _ContaNova = ContaNova
        _ClassifNova = ClassifNova
    End Sub
End Class
End Namespace
