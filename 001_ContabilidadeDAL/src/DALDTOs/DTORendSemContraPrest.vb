' Holds one row of amounts for a transaction type: two revenue values, the amounts receivable at
' the start and end of the period, and advances received. GetTotais folds a list of these rows
' into a single totals row of the same type.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
    Public Class DTORendSemContraPrest

        Public Property TipoTransacao As String

        Public Property RendResultados As Double
        Public Property RendPatLiq As Double

        Public Property QuantRecInicioPeriodo As Double
        Public Property QuantRecFinalPeriodo As Double

        Public Property AdiantamentosRec As Double

        Public Sub New(tipoTransacao As String, rendResultados As Double, rendPatLiq As Double, quantRecInicioPeriodo As Double, quantRecFinalPeriodo As Double, adiantamentosRec As Double)
            Me.TipoTransacao = tipoTransacao
            Me.RendResultados = rendResultados
            Me.RendPatLiq = rendPatLiq
            Me.QuantRecInicioPeriodo = quantRecInicioPeriodo
            Me.QuantRecFinalPeriodo = quantRecFinalPeriodo
            Me.AdiantamentosRec = adiantamentosRec
        End Sub

        ''' <summary>
        ''' Sums each of the five amounts across the list and rounds each total to 2 decimals with
        ''' UtilService.Arredonda. Rounding happens only after summing, so item values are added
        ''' unrounded; for example, 1.5 and 2.25 give 3.75. The totals row has an empty transaction
        ''' type, and an empty list gives all zeros.
        ''' </summary>
        Public Shared Function GetTotais(lst As List(Of DTORendSemContraPrest)) As DTORendSemContraPrest
            Dim totalResultados As Double = 0
            Dim totalPatLiq As Double = 0
            Dim totalRecInicioPeriodo As Double = 0
            Dim totalRecFinalPeriodo As Double = 0
            Dim totalAdiantamentos As Double = 0

            For Each item As DTORendSemContraPrest In lst
                totalResultados += item.RendResultados
                totalPatLiq += item.RendPatLiq
                totalRecInicioPeriodo += item.QuantRecInicioPeriodo
                totalRecFinalPeriodo += item.QuantRecFinalPeriodo
                totalAdiantamentos += item.AdiantamentosRec
            Next

            Return New DTORendSemContraPrest("", UtilService.Arredonda(totalResultados, 2), UtilService.Arredonda(totalPatLiq, 2), UtilService.Arredonda(totalRecInicioPeriodo, 2), UtilService.Arredonda(totalRecFinalPeriodo, 2), UtilService.Arredonda(totalAdiantamentos, 2))
        End Function
    End Class
End Namespace
