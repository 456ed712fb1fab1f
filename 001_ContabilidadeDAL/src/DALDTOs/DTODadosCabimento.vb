' Holds one cabimento record: its key, the two related-needs keys, the fiscal year and the
' cabimento number, all integers set by the constructor.
Namespace DALDTOs
Public Class DTODadosCabimento

    Public Property PkCabimento As Integer
    Public Property FkRelacaoNecessidades As Integer
    Public Property FkRelacaoNecessidadesSASE As Integer
    Public Property AnoEconomico As Integer
    Public Property NumeroCabimento As Integer

    Public Sub New(ByVal PkCabimento As Integer, ByVal FkRelacaoNec As Integer, ByVal FkRelacaoNecSASE As Integer, ByVal AnoEconomico As Integer, ByVal NumeroCabimento As Integer)
        Me.PkCabimento = PkCabimento
        ' The parameter names are shortened, so FkRelacaoNec fills FkRelacaoNecessidades.
        Me.FkRelacaoNecessidades = FkRelacaoNec
        Me.FkRelacaoNecessidadesSASE = FkRelacaoNecSASE
        Me.AnoEconomico = AnoEconomico
        Me.NumeroCabimento = NumeroCabimento
    End Sub

End Class
End Namespace
