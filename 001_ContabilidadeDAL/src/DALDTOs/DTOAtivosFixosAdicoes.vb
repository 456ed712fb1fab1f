' Stands in for the missing DTOAtivosFixosAdicoes and DTOAtivosFixosDiminuicoes: the additions and decreases of one fixed-asset account, by kind, for the Court of Auditors export.
Namespace DALDTOs
    ''' <summary>
    ''' The additions of one fixed-asset account in the period, one amount per kind of addition.
    ''' </summary>
    Public Class DTOAtivosFixosAdicoes
        Public Property AtivosFixosConta As String
        Public Property Compra As Double
        Public Property Cessao As Double
        Public Property TransferenciaOuTroca As Double
        Public Property DoacaoHerancaLegadoOuPerdidoFavorEstado As Double
        Public Property DacaoEmPagamento As Double
        Public Property LocacaoFinanceira As Double
        Public Property FusaoCisaoReestruturacao As Double
        Public Property Expropriacao As Double
        Public Property Internas As Double
        Public Property Outras As Double
        Public Property QuantiaEscrituradaFinal As Double
    End Class

    ''' <summary>
    ''' The decreases of one fixed-asset account in the period, one amount per kind of decrease.
    ''' </summary>
    Public Class DTOAtivosFixosDiminuicoes
        Public Property AtivosFixosConta As String
        Public Property AlienacaoTituloOneroso As Double
        Public Property TransferenciaOuTroca As Double
        Public Property DevolucaoOuReversao As Double
        Public Property FusaoCisaoReestruturacao As Double
        Public Property Outras As Double
        Public Property Total As Double
    End Class
End Namespace
