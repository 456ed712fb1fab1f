' Holds one line of a requisition map, a Rubrica and FF pair with twelve monthly amounts and a
' Total, and builds summary lines from a list of such lines. GetListaAgrupadaPorFF finds each
' distinct FF, gathers the lines with that FF and hands them to CalculaLinhaTotais.
' CalculaLinhaTotais sums the lines column by column. GetListaAgrupadaPorFF then copies those sums
' into a new line that carries the group's FF and an empty Rubrica. The input list is only read;
' every result line is a new object.
Namespace DALDTOs
Public Class DTOMapaRequisicoes
    Public Property Rubrica() As String
    Public Property FF() As String
    Public Property Janeiro() As Double
    Public Property Fevereiro() As Double
    Public Property Marco() As Double
    Public Property Abril() As Double
    Public Property Maio() As Double
    Public Property Junho() As Double
    Public Property Julho() As Double
    Public Property Agosto() As Double
    Public Property Setembro() As Double
    Public Property Outubro() As Double
    Public Property Novembro() As Double
    Public Property Dezembro() As Double
    Public Property Total() As Double


    Public Sub New(ByVal rubrica As String, ByVal ff As String, ByVal janeiro As Double, ByVal fevereiro As Double, ByVal marco As Double, ByVal abril As Double, ByVal maio As Double, ByVal junho As Double, ByVal julho As Double, ByVal agosto As Double, ByVal setembro As Double, ByVal outubro As Double, ByVal novembro As Double, ByVal dezembro As Double, ByVal total As Double)
        Me.Rubrica = rubrica
        Me.FF = ff
        Me.Janeiro = janeiro
        Me.Fevereiro = fevereiro
        Me.Marco = marco
        Me.Abril = abril
        Me.Maio = maio
        Me.Junho = junho
        Me.Julho = julho
        Me.Agosto = agosto
        Me.Setembro = setembro
        Me.Outubro = outubro
        Me.Novembro = novembro
        Me.Dezembro = dezembro
        Me.Total = total
    End Sub


    ''' <summary>
    ''' Example: lines (FF "A", Janeiro 10), (FF "B", Janeiro 3) and (FF "A", Janeiro 5) give two
    ''' lines, ("", "A", Janeiro 15) and ("", "B", Janeiro 3). They come in order of each FF's first
    ''' appearance, and an empty input gives an empty list.
    ''' </summary>
    Public Shared Function GetListaAgrupadaPorFF(ByVal linhasRubricas As List(Of DTOMapaRequisicoes)) As List(Of DTOMapaRequisicoes)
        Dim lst As New List(Of DTOMapaRequisicoes)

        ' The Key modifier makes FF part of the anonymous type's equality. Without it, each row's
        ' key would compare by reference, and every row would form its own group.
        Dim grouped = linhasRubricas.GroupBy(Function(x) New With {Key x.FF})
        ' Reduces the groups to one entry per distinct FF. The rows for each FF are looked up
        ' again in the loop below.
        Dim groupList = (From row In grouped
                   Select New With {row.Key.FF}).ToList()

        'para cada agrupamento
        For Each g In groupList

            'todas as linhas FF deste grupo
            Dim linhasFF = linhasRubricas.FindAll(Function(x) x.FF = g.FF)

            If linhasFF.Count = 0 Then
                Continue For
            Else
                'soma de cada coluna para este grupo
                Dim ltotais As DTOMapaRequisicoes = DTOMapaRequisicoes.CalculaLinhaTotais(linhasFF)

                'a linha de totais 
                Dim t As New DTOMapaRequisicoes("", g.FF, ltotais.Janeiro, ltotais.Fevereiro, ltotais.Marco, ltotais.Abril, ltotais.Maio, ltotais.Junho, ltotais.Julho, ltotais.Agosto, ltotais.Setembro, ltotais.Outubro, ltotais.Novembro, ltotais.Dezembro, ltotais.Total)
                ' The totals line comes back with an empty FF from CalculaLinhaTotais, so the
                ' group's FF is written in when the row is built above.
                lst.Add(t)
            End If

        Next

        Return lst
    End Function

    ''' <summary>
    ''' Returns a line with empty Rubrica and FF, whose columns hold the input's column sums. An
    ''' empty list yields zeros in every column.
    ''' </summary>
    Public Shared Function CalculaLinhaTotais(ByVal lst As List(Of DTOMapaRequisicoes)) As DTOMapaRequisicoes
        Dim total_j As Double = 0
        Dim total_f As Double = 0
        Dim total_m As Double = 0
        Dim total_a As Double = 0
        Dim total_mag As Double = 0
        Dim total_jun As Double = 0
        Dim total_jul As Double = 0
        Dim total_ago As Double = 0
        Dim total_set As Double = 0
        Dim total_out As Double = 0
        Dim total_nov As Double = 0
        Dim total_dez As Double = 0
        Dim total As Double = 0


        For Each row In lst
            total_j += row.Janeiro
            total_f += row.Fevereiro
            total_m += row.Marco
            total_a += row.Abril
            total_mag += row.Maio
            total_jun += row.Junho
            total_jul += row.Julho
            total_ago += row.Agosto
            total_set += row.Setembro
            total_out += row.Outubro
            total_nov += row.Novembro
            total_dez += row.Dezembro
            ' Total is summed from each row's own Total and is not recomputed from the twelve
            ' months, so the result agrees with the inputs' totals whatever those hold.
            total += row.Total
        Next

        ' Each sum goes through DAL.UtilService.Arredonda with 2 as its second argument only after
        ' the whole list is added, not row by row.
        Dim lTotais As New DTOMapaRequisicoes("", "", DAL.UtilService.Arredonda(total_j, 2), DAL.UtilService.Arredonda(total_f, 2), DAL.UtilService.Arredonda(total_m, 2), DAL.UtilService.Arredonda(total_a, 2), DAL.UtilService.Arredonda(total_mag, 2), DAL.UtilService.Arredonda(total_jun, 2), DAL.UtilService.Arredonda(total_jul, 2), DAL.UtilService.Arredonda(total_ago, 2), DAL.UtilService.Arredonda(total_set, 2), DAL.UtilService.Arredonda(total_out, 2), DAL.UtilService.Arredonda(total_nov, 2), DAL.UtilService.Arredonda(total_dez, 2), DAL.UtilService.Arredonda(total, 2))

        Return lTotais
    End Function

End Class

End Namespace
