' Holds one row of third-party debt amounts, split into not-yet-due bands and overdue age bands,
' together with three nullable classification values and display formatting. The totals are
' derived from those bands on every read. The constructor copies each amount in and also seeds
' DividaVencida_Menor90diasSomar from the under-90-day band, and only that copy is read by the
' short-term total. Because the totals are computed rather than stored, changing any band property
' changes them at once.
Imports TribunalContasModels.Ano2018
Imports TribunalContasModels.Publico

Namespace DALDTOs

    Public Class DTODividasTerceiros

        Public Property TipoDespesa As MacroRubricaDTAS?
        Public Property Descricao As String
        Public Property DividaVincenda_CurtoPrazo As Decimal
        Public Property DividaVincenda_MedLongoPrazo As Decimal
        Public Property DividaVencida_Menor90dias As Decimal
        Public Property DividaVencida_Entre90_180dias As Decimal
        Public Property DividaVencida_Entre180_365dias As Decimal
        Public Property DividaVencida_Maior365dias As Decimal
        Public Property Excecoes As Decimal

        ''' <summary>
        ''' Starts equal to DividaVencida_Menor90dias but can be set on its own; TotalDiv_curtoPrazo
        ''' adds this value in place of DividaVencida_Menor90dias, so setting it to 0 removes the
        ''' under-90-day debt from the totals while the original figure stays available.
        ''' </summary>
        Public Property DividaVencida_Menor90diasSomar As Decimal

        Public ReadOnly Property PagamentosEmAtraso As Decimal
            Get
                ' Leaves out debt overdue by under 90 days and subtracts Excecoes; for example,
                ' bands of 100, 50 and 30 with Excecoes of 20 give 160, and the result is negative
                ' when Excecoes exceeds the three bands together.
                Return Me.DividaVencida_Entre90_180dias + Me.DividaVencida_Entre180_365dias + Me.DividaVencida_Maior365dias - Me.Excecoes
            End Get
        End Property

        Public ReadOnly Property TotalDiv_curtoPrazo As Decimal
            Get
                Return Me.DividaVincenda_CurtoPrazo + Me.DividaVencida_Menor90diasSomar + Me.DividaVencida_Entre90_180dias + Me.DividaVencida_Entre180_365dias + Me.DividaVencida_Maior365dias
            End Get
        End Property

        Public ReadOnly Property TotalDiv_MedLongoPrazo As Decimal
            Get
                Return Me.DividaVincenda_MedLongoPrazo
            End Get
        End Property

        Public ReadOnly Property TotalDiv_Soma As Decimal
            Get
                Return Me.TotalDiv_curtoPrazo + Me.TotalDiv_MedLongoPrazo
            End Get
        End Property

        Public Property Formatacao As FormatacaoTexto
        Public Property Agregacao As RubricaAgregadoraDTAS?
        Public Property Rubrica As RubricaDTAS?

        Public Sub New(TipoDespesa As MacroRubricaDTAS?, Descricao As String, DividaVincenda_CurtoPrazo As Decimal, DividaVincenda_MedLongoPrazo As Decimal, DividaVencida_Menor90dias As Decimal, DividaVencida_Entre90_180dias As Decimal, DividaVencida_Entre180_365dias As Decimal, DividaVencida_Maior365dias As Decimal, Excecoes As Decimal, Agregacao As RubricaAgregadoraDTAS?, Rubrica As RubricaDTAS?, Optional FormatacaoVisualizacao As FormatacaoTexto = Nothing)
            Me.TipoDespesa = TipoDespesa
            Me.Descricao = Descricao
            Me.DividaVincenda_CurtoPrazo = DividaVincenda_CurtoPrazo
            Me.DividaVincenda_MedLongoPrazo = DividaVincenda_MedLongoPrazo
            Me.DividaVencida_Menor90dias = DividaVencida_Menor90dias
            Me.DividaVencida_Menor90diasSomar = DividaVencida_Menor90dias
            Me.DividaVencida_Entre90_180dias = DividaVencida_Entre90_180dias
            Me.DividaVencida_Entre180_365dias = DividaVencida_Entre180_365dias
            Me.DividaVencida_Maior365dias = DividaVencida_Maior365dias
            Me.Excecoes = Excecoes

            ' A missing formatting argument is replaced by FormatacaoTexto.GetDefault, so
            ' Formatacao is set to that default rather than left as Nothing after construction.
            If FormatacaoVisualizacao Is Nothing Then Me.Formatacao = FormatacaoTexto.GetDefault Else Me.Formatacao = FormatacaoVisualizacao

            Me.Agregacao = Agregacao
            Me.Rubrica = Rubrica

        End Sub

    End Class

End Namespace
