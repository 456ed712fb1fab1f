Namespace DALDTOs
''' <summary>
''' Classe para retorno de valores de amortizações agrupadas por centro de custos.
''' </summary>
Public Class DTOAmortCentroCustosReduzido

    ' VIEW [Contabil].[VWAmortizacoes]
    Public Sub New()
        ' Para definir o valor de defeito da conta.
        CN5 = ""
    End Sub

    ''' <summary>
    ''' Val has no source column listed and is filled by the caller. CN5 starts as an empty string,
    ''' so it is never Nothing unless it is assigned so.
    ''' </summary>
    Public Property Val() As Double
    '[Contabil].[AmortizacoesImobilizadoBens].[IdInv]
    Public Property IdInv() As Integer
    '[Contabil].[AmortizacoesImobilizadoBens].[AmMesCorr]
    Public Property AmMesCorr() As Double
    '[Contabil].[ContasPoc].[CN5]
    Public Property CN5() As String
    '[Contabil].[AmortizacoesImobilizadoBens].[NumInv]
    Public Property NumInv() As Integer
    '[Contabil].[AmortizacoesImobilizadoBens].[Ano]
    Public Property Ano() As Integer
    '[Contabil].[AmortizacoesImobilizadoBens].[Mes]
    Public Property Mes() As Integer

End Class
End Namespace
