' Carries one advance amount tied to a month, as a plain container whose constructor copies its
' five arguments into auto-properties with no checks, so Nothing strings and negative amounts are
' stored unchanged.
Namespace DALDTOs
Public Class DTOFolioDuodecimoAntecipacao
    Public Property _PKFolioDuodecimoAntecipacao As Integer
    Public Property _NumeroMes As Integer
    Public Property _NomeMes As String
    Public Property _ValorAntecipacao As Double
    Public Property _Observacoes As String

    Public Sub New(ByVal PKFolioDuodecimoAntecipacao As Integer, ByVal NumeroMes As Integer, ByVal NomeMes As String, ByVal ValorAntecipacao As Double, ByVal Observacoes As String)

        Me._PKFolioDuodecimoAntecipacao = PKFolioDuodecimoAntecipacao
        Me._NumeroMes = NumeroMes
        Me._NomeMes = NomeMes
        Me._ValorAntecipacao = ValorAntecipacao
        Me._Observacoes = Observacoes
    End Sub

End Class

End Namespace
