' Pairs a costs list with an income list of result lines; the constructor stores the caller's list
' references as given, without copying them.
Namespace DALDTOs
    Public Class DTODemoResultadosPOC

        Public Property _Custos As List(Of DTODemoResultadosPOCRegisto)
        Public Property _Proveitos As List(Of DTODemoResultadosPOCRegisto)

        Public Sub New(ByVal Custos As List(Of DTODemoResultadosPOCRegisto), ByVal Proveitos As List(Of DTODemoResultadosPOCRegisto))
            _Custos = Custos
            _Proveitos = Proveitos
        End Sub


    End Class
End Namespace
