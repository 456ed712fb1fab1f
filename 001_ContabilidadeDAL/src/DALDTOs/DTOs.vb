' Holds the data lines for a balance breakdown report and builds total lines from them.
' DTOdescriminacaoSaldos keeps the rubric detail lines and cash book lines passed to its
' constructor, plus a list of sector lines. The grouping method reads the rubric lines and
' delegates each group's summing to CalculaLinhaTotais. The three shared CalculaLinhaTotais
' functions each add up the numeric columns of a list and return one unlabelled total line,
' passing every sum through Arredonda with 2.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
    Public Class DTOdescriminacaoSaldos
        ''' <summary>
        ''' One per-sector line, carrying the same money columns as a rubric line but without budget
        ''' or activity.
        ''' </summary>
        Public Class LinhasSetor
            Public Property Setor As String
            Public Property FF As String
            Public Property Receitas As Double
            Public Property Despesas As Double
            Public Property Saldo As Double
            Public Property PorPagar As Double
            Public Property Requisicao As Double

            Public Sub New(setor As String, ff As String, receitas As Double, despesas As Double, saldo As Double, porPagar As Double, requisicao As Double)
                Me.Setor = setor
                Me.FF = ff
                Me.Receitas = receitas
                Me.Despesas = despesas
                Me.Saldo = saldo
                Me.PorPagar = porPagar
                Me.Requisicao = requisicao
            End Sub

        End Class

        Public Property LinhasRubricas As List(Of DTOdescriminacaoSaldosDetalhes)
        Public Property LivroCaixa As List(Of DTOLivroDeCaixa)
        Public Property Setores As List(Of LinhasSetor)
        ''' <summary>
        ''' Only the rubric and cash book lists are set here, so Setores stays Nothing until a
        ''' caller assigns it.
        ''' </summary>
        Public Sub New(linhasRubricas As List(Of DTOdescriminacaoSaldosDetalhes), livroCaixa As List(Of DTOLivroDeCaixa))
            Me.LinhasRubricas = linhasRubricas
            Me.LivroCaixa = livroCaixa
        End Sub

        ''' <summary>
        ''' Collapses the rubric lines into one line per distinct FF and Atividade pair. For
        ''' example, lines (FF "1", "X", Despesas 10), (FF "1", "X", 5) and (FF "1", "Y", 3) give
        ''' two lines: "1"/"X" with Despesas 15 and "1"/"Y" with 3, in order of first appearance.
        ''' </summary>
        Public Function GetListaAgrupadaPorFF_Atividade() As List(Of DTOdescriminacaoSaldosDetalhes)
            Dim res As New List(Of DTOdescriminacaoSaldosDetalhes)

            Dim groupListFF_Atividade = (From item In LinhasRubricas
                                             Group item By item.FF, item.Atividade Into grupo = Group
                                             Select FF,
                                                  Atividade).ToList()
            For Each itemFFAtividade In groupListFF_Atividade
                ' Rescans the whole list for each key. Every key comes from an existing item, so
                ' at least one line matches.
                Dim line = LinhasRubricas.FindAll(Function(x) x.FF = itemFFAtividade.FF AndAlso x.Atividade = itemFFAtividade.Atividade)
                If line.Count = 0 Then

                Else
                    Dim totais As DTOdescriminacaoSaldosDetalhes = CalculaLinhaTotais(line)
                    ' The grouped line keeps FF and Atividade but has an empty Rubrica and
                    ' Fk_Rubrica 0, because it stands for several rubrics.
                    Dim newLine As New DTOdescriminacaoSaldosDetalhes("", itemFFAtividade.FF, itemFFAtividade.Atividade, totais.Orcamento, totais.Receitas, totais.Despesas, totais.Saldo, totais.PorPagar, totais.Requisicao, 0)
                    res.Add(newLine)
                End If
            Next
            Return res
        End Function

        ''' <summary>
        ''' Sums each money column over every line. An empty list gives zero for every total. The
        ''' label fields are left empty and Fk_Rubrica is 0, so the result is only good as a footer
        ''' line.
        ''' </summary>
        Public Shared Function CalculaLinhaTotais(l As List(Of DTOdescriminacaoSaldosDetalhes)) As DTOdescriminacaoSaldosDetalhes

            Dim totalOrcam As Double = Arredonda(l.Sum(Function(x) x.Orcamento), 2)
            Dim totalReceitas As Double = Arredonda(l.Sum(Function(x) x.Receitas), 2)
            Dim totalDespesas As Double = Arredonda(l.Sum(Function(x) x.Despesas), 2)
            Dim totalSaldo As Double = Arredonda(l.Sum(Function(x) x.Saldo), 2)
            Dim totalPorPagar As Double = Arredonda(l.Sum(Function(x) x.PorPagar), 2)
            Dim totalRequisicao As Double = Arredonda(l.Sum(Function(x) x.Requisicao), 2)

            Dim res As New DTOdescriminacaoSaldosDetalhes("", "", "",
                                                          totalOrcam, totalReceitas, totalDespesas, totalSaldo, totalPorPagar, totalRequisicao, 0)

            Return res
        End Function
        ''' <summary>
        ''' Totals the three cash book columns the same way. The label argument is an empty string.
        ''' </summary>
        Public Shared Function CalculaLinhaTotaisCaixa(l As List(Of DTOLivroDeCaixa)) As DTOLivroDeCaixa

            Dim totalSaldoCaixa As Double = Arredonda(l.Sum(Function(x) x.SaldoCaixa), 2)
            Dim totalSaldosFF As Double = Arredonda(l.Sum(Function(x) x.SaldosFF), 2)
            Dim totalDiferenca As Double = Arredonda(l.Sum(Function(x) x.Diferenca), 2)

            Dim res As New DTOLivroDeCaixa("", totalSaldoCaixa, totalSaldosFF, totalDiferenca)

            Return res
        End Function
        ''' <summary>
        ''' Totals the sector lines the same way. Setor and FF are empty in the result.
        ''' </summary>
        Public Shared Function CalculaLinhaTotaisSetor(l As List(Of LinhasSetor)) As LinhasSetor

            Dim totalReceitas As Double = Arredonda(l.Sum(Function(x) x.Receitas), 2)
            Dim totalDespesas As Double = Arredonda(l.Sum(Function(x) x.Despesas), 2)
            Dim totalSaldo As Double = Arredonda(l.Sum(Function(x) x.Saldo), 2)
            Dim totalPorPagar As Double = Arredonda(l.Sum(Function(x) x.PorPagar), 2)
            Dim totalRequisicao As Double = Arredonda(l.Sum(Function(x) x.Requisicao), 2)
            Dim res As New LinhasSetor("", "", totalReceitas, totalDespesas, totalSaldo, totalPorPagar, totalRequisicao)

            Return res
        End Function
    End Class
    Public Class DTOdescriminacaoSaldosDetalhes
        Public Property Rubrica As String
        Public Property FF As String
        Public Property Atividade As String
        Public Property Orcamento As Double
        Public Property Receitas As Double
        Public Property Despesas As Double
        Public Property Saldo As Double
        Public Property PorPagar As Double
        Public Property Requisicao As Double
        ''' <summary>
        ''' Key of the source rubric. Grouped and total lines set it to 0.
        ''' </summary>
        Public Property Fk_Rubrica As Integer
        Public Sub New(rubrica As String, ff As String, atividade As String, orcamento As Double, receitas As Double, despesas As Double, saldo As Double, porPagar As Double, requisicao As Double, fkRubrica As Integer)
            Me.Rubrica = rubrica
            Me.FF = ff
            Me.Atividade = atividade
            Me.Orcamento = orcamento
            Me.Receitas = receitas
            Me.Despesas = despesas
            Me.Saldo = saldo
            Me.PorPagar = porPagar
            Me.Requisicao = requisicao
            Me.Fk_Rubrica = fkRubrica
        End Sub

    End Class
End Namespace
