' Holds one row of monthly values for an activity and rubric, keyed 1 to 12 in HashMesValor,
' together with four quarter totals and a year total derived from them. Both constructors fill all
' twelve keys and then call AtualizaTotais, so the totals match the months at creation. Later
' edits to HashMesValor leave the totals stale until AtualizaTotais is called again.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DTOMunicipioAproximar
    Property Rubrica As String
    Property Atividade As String

    Sub New()
        Atividade = ""
        TipoRubr = TipoRubricaAproximar.Nenhum
        ' Rubrica is taken from TipoRubr only here, so assigning TipoRubr afterwards does not
        ' change Rubrica.
        Rubrica = TipoRubr.GetDescription
        Medida = ""
        HashMesValor = New Dictionary(Of Integer, Double)

        ' All twelve keys must exist before AtualizaTotais runs, because the quarter sums index
        ' months 1 to 12 directly and would throw KeyNotFoundException otherwise.
        For i As Integer = 1 To 12
            HashMesValor.Add(i, 0.0)
        Next
        AtualizaTotais()
    End Sub


    Sub New(Atividade As String, Medida As String, Jan As Double, Fev As Double, Mar As Double, Abr As Double, Mai As Double, Jun As Double, Jul As Double, Ago As Double, Setb As Double, Out As Double, Nov As Double, Dez As Double, TipoRubr As TipoRubricaAproximar)
        Me.Atividade = Atividade
        Me.TipoRubr = TipoRubr
        Me.Rubrica = TipoRubr.GetDescription
        Me.Medida = Medida
        HashMesValor = New Dictionary(Of Integer, Double)
        HashMesValor.Add(1, Jan)
        HashMesValor.Add(2, Fev)
        HashMesValor.Add(3, Mar)
        HashMesValor.Add(4, Abr)

        HashMesValor.Add(5, Mai)
        HashMesValor.Add(6, Jun)
        HashMesValor.Add(7, Jul)
        HashMesValor.Add(8, Ago)

        HashMesValor.Add(9, Setb)
        HashMesValor.Add(10, Out)
        HashMesValor.Add(11, Nov)
        HashMesValor.Add(12, Dez)

        AtualizaTotais()
    End Sub

    Sub AtualizaTotal_JanFevMar()
        TotJanFevMarc = UtilService.Arredonda(HashMesValor(1) + HashMesValor(2) + HashMesValor(3), 2)
    End Sub

    Sub AtualizaTotal_AbrMaiJun()
        TotAbrMaiJun = UtilService.Arredonda(HashMesValor(4) + HashMesValor(5) + HashMesValor(6), 2)
    End Sub
    Sub AtualizaTotal_JulAgoSet()
        TotJulAgoSet = UtilService.Arredonda(HashMesValor(7) + HashMesValor(8) + HashMesValor(9), 2)
    End Sub
    Sub AtualizaTotal_OutNovDez()
        TotOutNovDez = UtilService.Arredonda(HashMesValor(10) + HashMesValor(11) + HashMesValor(12), 2)
    End Sub

    ''' <summary>
    ''' The quarter totals must be computed first because TotalAno is built from them, not from the
    ''' raw months: quarters of 10, 20, 30 and 40 give TotalAno from 100.
    ''' </summary>
    Sub AtualizaTotais()
        AtualizaTotal_JanFevMar()
        AtualizaTotal_AbrMaiJun()
        AtualizaTotal_JulAgoSet()
        AtualizaTotal_OutNovDez()
        TotalAno = UtilService.Arredonda(TotJanFevMarc + TotAbrMaiJun + TotJulAgoSet + TotOutNovDez, 2)
    End Sub

    Property Medida As String
    Property HashMesValor As Dictionary(Of Integer, Double)
    Property TotJanFevMarc As Double
    Property TotAbrMaiJun As Double
    Property TotJulAgoSet As Double
    Property TotOutNovDez As Double

    Property TotAnoLetivo As Double
    Property TotalAno As Double

    Property TipoRubr As TipoRubricaAproximar

End Class
End Namespace
