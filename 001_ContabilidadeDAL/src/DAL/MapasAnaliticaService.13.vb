' Builds a tree of analytical summary rows in which each level holds its own DTOResumoAnalitica
' row plus a list of child nodes from the next level down. AtualizaTotaisLinhaPrincipal overwrites
' a node's row with column-by-column sums of its children's rows, so totals must be refreshed
' bottom-up: the deepest nodes first, then each parent. ToListaResumo then flattens the tree into
' a single list in parent-then-children order, ready to be shown or exported as one report.
Imports Inovar.MOD
Imports DocumentFormat.OpenXml.EMMA
Imports MoreLinq
Imports InovarDal.SubSonic

Namespace DAL
Partial Public Class MapasAnaliticaService


    Partial Public Class InfoSegundoNivel
        ''' <summary>
        ''' Enumerable.Sum returns 0 for an empty ListaNiveis3, so a node without children ends up
        ''' with zero totals.
        ''' </summary>
        Public Function GetTotalPND() As Decimal
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.PND)
        End Function
        Public Function GetTotalFunc() As Decimal
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.Func)
        End Function
        Public Function GetTotalOutros() As Decimal
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.O)
        End Function
        Public Function GetTotalAmort() As Decimal
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.A)
        End Function
        Public Function GetTotal() As Decimal
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.Total)
        End Function
        Public Function GetTotalPorAluno() As Decimal
            ' The cost-per-unit column is summed like the other columns rather than recomputed
            ' from Total and NumAlunos; for example, children with 10 and 15 give the parent 25.
            Return ListaNiveis3.Sum(Function(x) x.Nivel3.CustoPorUnidadeImputacao)
        End Function

        ''' <summary>
        ''' Reads the level-3 rows as they stand, so each child's AtualizaTotaisLinhaPrincipal must
        ''' run first or the parent picks up stale values. All eight columns of Nivel2 are replaced,
        ''' including any values set on it before.
        ''' </summary>
        Public Sub AtualizaTotaisLinhaPrincipal()
            Nivel2.NumAlunos = GetTotalAlunos()
            Nivel2.PD = GetTotalPD()
            Nivel2.PND = GetTotalPND()
            Nivel2.Func = GetTotalFunc()
            Nivel2.O = GetTotalOutros()
            Nivel2.A = GetTotalAmort()
            Nivel2.Total = GetTotal()
            Nivel2.CustoPorUnidadeImputacao = GetTotalPorAluno()
        End Sub
        ''' <summary>
        ''' Produces a pre-order listing, for example N2, N3a, N4a, N3b, N4b, so each row is
        ''' followed by all of its descendants before its next sibling.
        ''' </summary>
        Public Function ToListaResumo() As List(Of DTOResumoAnalitica)

            Dim lista As New List(Of DTOResumoAnalitica)
            lista.Add(Nivel2)

            For Each terceiroNivel In ListaNiveis3
                lista.AddRange(terceiroNivel.ToListaResumo)
            Next

            Return lista
        End Function
    End Class

    ''' <summary>
    ''' Intermediate node whose totals come from its level-4 children and which in turn feeds the
    ''' level-2 totals.
    ''' </summary>
    Public Class InfoTerceiroNivel
        Public Property Nivel3 As DTOResumoAnalitica
        ''' <summary>
        ''' Initialised to an empty list so that the sums and the loop work before any child is
        ''' added.
        ''' </summary>
        Public Property ListaNiveis4 As New List(Of Info4Nivel)
        ''' <summary>
        ''' Enumerable.Sum over Integer values throws OverflowException if the total exceeds
        ''' Integer.MaxValue.
        ''' </summary>
        Public Function GetTotalAlunos() As Integer
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.NumAlunos)
        End Function
        Public Function GetTotalPD() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.PD)
        End Function
        Public Function GetTotalPND() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.PND)
        End Function
        Public Function GetTotalFunc() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.Func)
        End Function
        Public Function GetTotalOutros() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.O)
        End Function
        Public Function GetTotalAmort() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.A)
        End Function
        Public Function GetTotal() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.Total)
        End Function
        Public Function GetTotalPorAluno() As Decimal
            Return ListaNiveis4.Sum(Function(x) x.Nivel4.CustoPorUnidadeImputacao)
        End Function

        ''' <summary>
        ''' Call this after every Info4Nivel child has been refreshed and before the owning level-2
        ''' node is refreshed.
        ''' </summary>
        Public Sub AtualizaTotaisLinhaPrincipal()
            Nivel3.NumAlunos = GetTotalAlunos()
            Nivel3.PD = GetTotalPD()
            Nivel3.PND = GetTotalPND()
            Nivel3.Func = GetTotalFunc()
            Nivel3.O = GetTotalOutros()
            Nivel3.A = GetTotalAmort()
            Nivel3.Total = GetTotal()
            Nivel3.CustoPorUnidadeImputacao = GetTotalPorAluno()
        End Sub
        ''' <summary>
        ''' Recurses through each level-4 node, which recurses into its level-5 nodes, so the result
        ''' covers the whole subtree below Nivel3.
        ''' </summary>
        Public Function ToListaResumo() As List(Of DTOResumoAnalitica)

            Dim lista As New List(Of DTOResumoAnalitica)
            lista.Add(Nivel3)


            For Each quartoNivel In ListaNiveis4
                lista.AddRange(quartoNivel.ToListaResumo)
            Next

            Return lista
        End Function
    End Class
    ''' <summary>
    ''' Same pattern one level down: its totals are built from the Nivel5 rows of its ListaNiveis5
    ''' children.
    ''' </summary>
    Public Class Info4Nivel
        Public Property Nivel4 As DTOResumoAnalitica
        Public Property ListaNiveis5 As New List(Of Info5Nivel)
        Public Function GetTotalAlunos() As Integer
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.NumAlunos)
        End Function
        Public Function GetTotalPD() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.PD)
        End Function
        Public Function GetTotalPND() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.PND)
        End Function
        Public Function GetTotalFunc() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.Func)
        End Function
        Public Function GetTotalOutros() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.O)
        End Function
        Public Function GetTotalAmort() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.A)
        End Function
        Public Function GetTotal() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.Total)
        End Function
        Public Function GetTotalPorAluno() As Decimal
            Return ListaNiveis5.Sum(Function(x) x.Nivel5.CustoPorUnidadeImputacao)
        End Function

        ''' <summary>
        ''' Relies on the level-5 rows already holding their final values, since it only adds them
        ''' up.
        ''' </summary>
        Public Sub AtualizaTotaisLinhaPrincipal()
            Nivel4.NumAlunos = GetTotalAlunos()
            Nivel4.PD = GetTotalPD()
            Nivel4.PND = GetTotalPND()
            Nivel4.Func = GetTotalFunc()
            Nivel4.O = GetTotalOutros()
            Nivel4.A = GetTotalAmort()
            Nivel4.Total = GetTotal()
            Nivel4.CustoPorUnidadeImputacao = GetTotalPorAluno()
        End Sub
        ''' <summary>
        ''' Nivel4 comes first, then each level-5 node's rows in list order.
        ''' </summary>
        Public Function ToListaResumo() As List(Of DTOResumoAnalitica)

            Dim lista As New List(Of DTOResumoAnalitica)
            lista.Add(Nivel4)

            For Each quintoNivel In ListaNiveis5
                lista.AddRange(quintoNivel.ToListaResumo)
            Next

            Return lista
        End Function
    End Class
    Partial Public Class Info5Nivel
        ''' <summary>
        ''' Leaf-level node; its extra rows sit in ListaOutros as plain DTOs and not as further
        ''' child nodes.
        ''' </summary>
        Public Property Nivel5 As DTOResumoAnalitica
        Public Property ListaOutros As New List(Of DTOResumoAnalitica)
        Public Function GetTotalAlunos() As Integer
            ' Counts students across ListaOutros only, so the student count on Nivel5 itself is
            ' not included.
            Return ListaOutros.Sum(Function(x) x.NumAlunos)
        End Function

    End Class
End Class
End Namespace
