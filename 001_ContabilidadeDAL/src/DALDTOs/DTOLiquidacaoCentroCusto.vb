' Carries one cost-centre share of a settlement: the centre's key and name, its percentage and the
' amount assigned to it. The constructor writes the backing fields directly, and no amount is
' derived from the percentage here.
Namespace DALDTOs
    Public Class DTOLiquidacaoCentroCusto

        Public Property PK_LiquidacaoCentroCusto As Integer
        Public Property FK_CentroCusto As Integer
        Public Property Nome_CentroCusto As String
        Public Property Percentagem_CentroCusto As Double
        Public Property Valor_Atribuido As Double

        Public Sub New(PK_LiquidacaoCentroCusto As Integer, FKCentroCusto As Integer, NomeCentroCusto As String, PercentagemCentroCusto As Double, ValorAtribuido As Double)
            _PK_LiquidacaoCentroCusto = PK_LiquidacaoCentroCusto
            _FK_CentroCusto = FKCentroCusto
            _Nome_CentroCusto = NomeCentroCusto
            _Percentagem_CentroCusto = PercentagemCentroCusto
            _Valor_Atribuido = ValorAtribuido
        End Sub

    End Class
End Namespace
