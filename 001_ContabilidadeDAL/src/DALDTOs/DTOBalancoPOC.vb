' Pairs two lists of DTOBalancoPOCRegisto lines, _Activos and _FundosProprios. The constructor
' keeps the list references it is given, so later changes to those lists show here.
Namespace DALDTOs
Public Class DTOBalancoPOC

#Region "Propriedades"
    Public Property _Activos As List(Of DTOBalancoPOCRegisto)
    Public Property _FundosProprios As List(Of DTOBalancoPOCRegisto)
#End Region

#Region "Construtor"
    Public Sub New(Activos As List(Of DTOBalancoPOCRegisto), FundosProprios As List(Of DTOBalancoPOCRegisto))
        _Activos = Activos
        _FundosProprios = FundosProprios
    End Sub
#End Region

End Class
End Namespace
