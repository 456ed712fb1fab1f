' Holds one row of start and end asset amounts (gross amount, depreciation, impairment losses) for
' a rubric and derives each period's carrying amount on read. The shared CalculaLinhaTotais folds
' a list of such rows into a totals row. UtilService.Arredonda rounds every derived figure and
' every total to two decimals.
Imports ContabilidadeDAL.DAL
Imports TribunalContasModels.Ano2018

Namespace DALDTOs
Public Class DTOAIvariacaoDepreciacoes
    Public Property DescricaoRub As String
    Public Property Rubrica As c1002775?
    Public Property Inicio_QuantiaBruta As Double
    Public Property Inicio_Depreciacoes As Double
    Public Property Inicio_PerdasImparidade As Double
    ''' <summary>
    ''' Computed on each read rather than stored, so it always follows the current gross,
    ''' depreciation and impairment values. For example, 1000 - 250 - 50 gives 700.
    ''' </summary>
    Public ReadOnly Property Inicio_QuantiaEscriturada As Double
        Get
            Return UtilService.Arredonda(Inicio_QuantiaBruta - Inicio_Depreciacoes - Inicio_PerdasImparidade, 2)
        End Get
    End Property

    Public Property Fim_QuantiaBruta As Double
    Public Property Fim_Depreciacoes As Double
    Public Property Fim_PerdasImparidade As Double
    Public ReadOnly Property Fim_QuantiaEscriturada As Double
        Get
            Return UtilService.Arredonda(Fim_QuantiaBruta - Fim_Depreciacoes - Fim_PerdasImparidade, 2)
        End Get
    End Property


    Public Sub New(DescricaoRub As String, Rubrica As c1002775?, Inicio_QuantiaBruta As Double, Inicio_Depreciacoes As Double, Inicio_PerdasImparidade As Double, Fim_QuantiaBruta As Double, Fim_Depreciacoes As Double, Fim_PerdasImparidade As Double)
        Me.DescricaoRub = DescricaoRub
        Me.Rubrica = Rubrica
        Me.Inicio_QuantiaBruta = Inicio_QuantiaBruta
        Me.Inicio_Depreciacoes = Inicio_Depreciacoes
        Me.Inicio_PerdasImparidade = Inicio_PerdasImparidade
        Me.Fim_QuantiaBruta = Fim_QuantiaBruta
        Me.Fim_Depreciacoes = Fim_Depreciacoes
        Me.Fim_PerdasImparidade = Fim_PerdasImparidade
    End Sub

    ''' <summary>
    ''' Returns a new row and leaves the input list unchanged. An empty list, or one with no row
    ''' that has a rubric, gives a totals row with all six amounts at zero.
    ''' </summary>
    Public Shared Function CalculaLinhaTotais(ListaDados As List(Of DTOAIvariacaoDepreciacoes)) As DTOAIvariacaoDepreciacoes
        Dim soma_Inicio_QuantiaBruta As Double
        Dim soma_Inicio_Depreciacoes As Double
        Dim soma_Inicio_PerdasImparidade As Double

        Dim soma_Fim_QuantiaBruta As Double
        Dim soma_Fim_Depreciacoes As Double
        Dim soma_Fim_PerdasImparidade As Double


        ' Rows with a Nothing rubric are skipped. Because the totals row itself is built with a
        ' Nothing rubric, an earlier totals row left in the list is not counted twice.
        Dim lista = ListaDados.FindAll(Function(x) x.Rubrica IsNot Nothing)

        For Each item In lista
            soma_Inicio_QuantiaBruta += item.Inicio_QuantiaBruta
            soma_Inicio_Depreciacoes += item.Inicio_Depreciacoes
            soma_Inicio_PerdasImparidade += item.Inicio_PerdasImparidade

            soma_Fim_QuantiaBruta += item.Fim_QuantiaBruta
            soma_Fim_Depreciacoes += item.Fim_Depreciacoes
            soma_Fim_PerdasImparidade += item.Fim_PerdasImparidade
        Next
        ' Only the sums are rounded here; the carrying amounts of the result are derived again
        ' from these rounded sums. The totals row has an empty description and a Nothing rubric.
        Return New DTOAIvariacaoDepreciacoes("", Nothing, UtilService.Arredonda(soma_Inicio_QuantiaBruta, 2), UtilService.Arredonda(soma_Inicio_Depreciacoes, 2), UtilService.Arredonda(soma_Inicio_PerdasImparidade, 2), UtilService.Arredonda(soma_Fim_QuantiaBruta, 2), UtilService.Arredonda(soma_Fim_Depreciacoes, 2), UtilService.Arredonda(soma_Fim_PerdasImparidade, 2))
    End Function


End Class
End Namespace
