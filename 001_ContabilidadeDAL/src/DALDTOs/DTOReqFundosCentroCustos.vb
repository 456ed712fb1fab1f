' Holds one cost-centre share of a funds request: centre id and name, its percentage and the value
' assigned to it. Nothing here ties the value to the percentage.
Namespace DALDTOs
    Public Class DTOReqFundosCentroCustos
        Public Property PK_ReqFundosCentroCusto As Integer
        Public Property FK_CentroCusto As Integer
        Public Property Nome_CentroCusto As String
        Public Property Percentagem_CentroCusto As Double
        Public Property Valor_Atribuido As Double

        ''' <summary>
        ''' Except for the key, values go straight into the auto-properties' implicit underscore
        ''' backing fields. This has the same effect as setting the properties.
        ''' </summary>
        Sub New(PK_ReqFundosCentroCusto As Integer, FKCentroCusto As Integer, NomeCentroCusto As String, PercentagemCentroCusto As Double, ValorAtribuido As Double)
            Me.PK_ReqFundosCentroCusto = PK_ReqFundosCentroCusto
            Me._FK_CentroCusto = FKCentroCusto
            Me._Nome_CentroCusto = NomeCentroCusto
            Me._Percentagem_CentroCusto = PercentagemCentroCusto
            Me._Valor_Atribuido = ValorAtribuido
        End Sub
    End Class
End Namespace
