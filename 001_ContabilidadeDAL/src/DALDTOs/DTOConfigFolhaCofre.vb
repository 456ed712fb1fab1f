' Holds one configuration row that pairs an account type and its description with a suggested and
' a desired account code. The constructor assigns the underscore-named public properties directly.
Namespace DALDTOs
Public Class DTOConfigFolhaCofre

    Public Property _PKConfigFolhaCofre As Integer
    Public Property _TipoConta As Integer
    Public Property _DescricaoTipoConta As String
    Public Property _ContaSugerida As String
    Public Property _ContaPretendida As String

    Public Sub New(PKConfigFolhaCofre As Integer, TipoConta As Integer, DescricaoTipoConta As String, ContaSugerida As String, ContaPretendida As String)
        _PKConfigFolhaCofre = PKConfigFolhaCofre
        _TipoConta = TipoConta
        _DescricaoTipoConta = DescricaoTipoConta
        _ContaSugerida = ContaSugerida
        _ContaPretendida = ContaPretendida
    End Sub

End Class
End Namespace
