' Stands in for the DTOTribunalContasReceita members its callers use.
Namespace DALDTOs
Partial Public Class DTOTribunalContasReceita

    ''' <summary>
    ''' Empty line, filled through its properties by the simplified list of the export.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The description, corrected forecasts and settled revenue, under the names the export uses.
    ''' </summary>
    Public Property _Descricao As String
        Get
            Return Descricao_Classif
        End Get
        Set(value As String)
            Descricao_Classif = value
        End Set
    End Property

    Public Property Dotacoes_Corrigidas As Double
        Get
            Return Previsoes_Corrigidas
        End Get
        Set(value As Double)
            Previsoes_Corrigidas = value
        End Set
    End Property

    Public Property Liquidacao_Receitas As Double
        Get
            Return Receitas_Liquidadas
        End Get
        Set(value As Double)
            Receitas_Liquidadas = value
        End Set
    End Property
End Class
End Namespace
