' Holds one amount assigned to a centro de custo, with that centre's key and name and the row's
' own key.
Namespace DALDTOs
    Public Class DTOSaldosIniciaisCentroCustos
        Public Property Pk_SaldosIniciaisCCustos As Integer
        Public Property FK_CentroCusto As Integer
        Public Property Nome_CentroCusto As String
        Public Property Valor_Atribuido As Double

        Public Sub New(ByVal Pk_SaldosIniciaisCCustos As Integer, ByVal FKCentroCusto As Integer, ByVal NomeCentroCusto As String, ByVal ValorAtribuido As Double)
            Me.Pk_SaldosIniciaisCCustos = Pk_SaldosIniciaisCCustos
            ' Assigns the auto-properties' implicit backing fields (_Name) directly; the property
            ' getters read these same fields.
            _FK_CentroCusto = FKCentroCusto
            _Nome_CentroCusto = NomeCentroCusto
            _Valor_Atribuido = ValorAtribuido
        End Sub
    End Class
End Namespace
