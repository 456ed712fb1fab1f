' Holds one row of a depreciation-variation table, with gross amount, accumulated depreciation and
' accumulated impairment losses at the start and at the end of a period. The carrying amounts are
' computed on each read from those figures. CalculaLinhaTotais sums the rows that have a Rubrica
' and returns a new row of the same type holding the totals.
Imports TribunalContasModels.Ano2018
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
    Public Class DTOAFTvariacaoDepreciacoes
        Public Property DescricaoRub As String
        Public Property Agregacao As c1002704?
        Public Property Rubrica As c1002703?

        Public Property Inicio_QuantiaBruta As Double
        Public Property Inicio_DeprecAcumuladas As Double
        Public Property Inicio_PerdasImpAcumul As Double
        ''' <summary>
        ''' Gross minus depreciation minus impairment, passed to UtilService.Arredonda with 2; for
        ''' example 1000 - 300 - 50 gives 650 before rounding.
        ''' </summary>
        Public ReadOnly Property Inicio_QuantiaEscriturada As Double
            Get
                Return UtilService.Arredonda(Inicio_QuantiaBruta - Inicio_DeprecAcumuladas - Inicio_PerdasImpAcumul, 2)
            End Get
        End Property

        Public Property Fim_QuantiaBruta As Double
        Public Property Fim_DeprecAcumuladas As Double
        Public Property Fim_PerdasImpAcumul As Double
        ''' <summary>
        ''' Same formula as the start figure, applied to the three end-of-period values.
        ''' </summary>
        Public ReadOnly Property Fim_QuantiaEscriturada As Double
            Get
                Return UtilService.Arredonda(Fim_QuantiaBruta - Fim_DeprecAcumuladas - Fim_PerdasImpAcumul, 2)
            End Get
        End Property

        ''' <summary>
        ''' The "n" format applies the current culture's group separator and decimal digits.
        ''' </summary>
        Public ReadOnly Property Inicio_QuantiaBrutaStr As String
            Get
                Return Inicio_QuantiaBruta.ToString("n")
            End Get
        End Property
        Public Property MostrarValores As Boolean

        ''' <summary>
        ''' Parameter names match the properties, so each assignment needs Me.; nothing is checked
        ''' or rounded here.
        ''' </summary>
        Public Sub New(DescricaoRub As String, Agregacao As c1002704?, Rubrica As c1002703?, Inicio_QuantiaBruta As Double, Inicio_DeprecAcumuladas As Double, Inicio_PerdasImpAcumul As Double, Fim_QuantiaBruta As Double, Fim_DeprecAcumuladas As Double, Fim_PerdasImpAcumul As Double, MostrarValores As Boolean)

            Me.DescricaoRub = DescricaoRub
            Me.Rubrica = Rubrica
            Me.Agregacao = Agregacao
            Me.Inicio_QuantiaBruta = Inicio_QuantiaBruta
            Me.Inicio_DeprecAcumuladas = Inicio_DeprecAcumuladas
            Me.Inicio_PerdasImpAcumul = Inicio_PerdasImpAcumul

            Me.Fim_QuantiaBruta = Fim_QuantiaBruta
            Me.Fim_DeprecAcumuladas = Fim_DeprecAcumuladas
            Me.Fim_PerdasImpAcumul = Fim_PerdasImpAcumul


            Me.MostrarValores = MostrarValores
        End Sub

        ''' <summary>
        ''' An empty list, or one with no row having a Rubrica, yields a row of zeros.
        ''' </summary>
        Public Shared Function CalculaLinhaTotais(ListaDados As List(Of DTOAFTvariacaoDepreciacoes)) As DTOAFTvariacaoDepreciacoes

            ' Rows whose Rubrica is Nothing, including totals rows built by this method, are left
            ' out of every sum.
            Dim listafilhos = ListaDados.FindAll(Function(x) x.Rubrica IsNot Nothing)
            Dim inicio_qBruta As Double = 0
            Dim inicio_Deprec As Double = 0
            Dim inicio_Perdas As Double = 0
            Dim fim_qBruta As Double = 0
            Dim fim_Deprec As Double = 0
            Dim fim_Perdas As Double = 0
            For Each item In listafilhos
                inicio_qBruta += item.Inicio_QuantiaBruta
                inicio_Deprec += item.Inicio_DeprecAcumuladas
                inicio_Perdas += item.Inicio_PerdasImpAcumul

                fim_qBruta += item.Fim_QuantiaBruta
                fim_Deprec += item.Fim_DeprecAcumuladas
                fim_Perdas += item.Fim_PerdasImpAcumul
            Next

            ' Each sum is rounded on its own, and the totals row has no Agregacao or Rubrica, so
            ' feeding it back in adds nothing twice.
            Dim dtoPai As New DTOAFTvariacaoDepreciacoes("", Nothing, Nothing, UtilService.Arredonda(inicio_qBruta, 2), UtilService.Arredonda(inicio_Deprec, 2), UtilService.Arredonda(inicio_Perdas, 2), UtilService.Arredonda(fim_qBruta, 2), UtilService.Arredonda(fim_Deprec, 2), UtilService.Arredonda(fim_Perdas, 2), True)
            Return dtoPai
        End Function

    End Class


End Namespace
