' Stands in for the DTOFluxosCaixa.Linha members its callers use.
Namespace DALDTOs
Partial Public Class DTOFluxosCaixa
    Partial Public Class Linha

        ''' <summary>
        ''' The line's classification, description and kind, under the names the callers read.
        ''' </summary>
        Public ReadOnly Property Conta As String
            Get
                Return ClEconomica
            End Get
        End Property

        Public ReadOnly Property Descritivo As String
            Get
                Return Descricao
            End Get
        End Property

        Public ReadOnly Property Tipo As TipoRegisto
            Get
                Return TipoReg
            End Get
        End Property
    End Class
End Class
End Namespace
