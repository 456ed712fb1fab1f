' Builds a summary for a fifth-level analytic block: each GetTotal function sums one column over
' ListaOutros, AtualizaTotaisLinhaPrincipal copies those sums into the Nivel5 header row, and
' ToListaResumo returns that header followed by the detail rows. ToListaResumo does not recompute
' anything, so the header must be updated first.
Namespace DAL

    Partial Public Class MapasAnaliticaService

#Region "Modelos"

        Partial Public Class Info5Nivel

            ''' <summary>
            ''' Sum returns 0 for an empty ListaOutros; rows with PD 10 and 5 give 15.
            ''' </summary>
            Public Function GetTotalPD() As Decimal
                Return ListaOutros.Sum(Function(x) x.PD)
            End Function

            Public Function GetTotalPND() As Decimal
                Return ListaOutros.Sum(Function(x) x.PND)
            End Function

            Public Function GetTotalFunc() As Decimal
                Return ListaOutros.Sum(Function(x) x.Func)
            End Function

            Public Function GetTotalOutros() As Decimal
                Return ListaOutros.Sum(Function(x) x.O)
            End Function

            Public Function GetTotalAmort() As Decimal
                Return ListaOutros.Sum(Function(x) x.A)
            End Function

            Public Function GetTotal() As Decimal
                Return ListaOutros.Sum(Function(x) x.Total)
            End Function

            ''' <summary>
            ''' Adds up each row's per-unit cost instead of dividing the total by a student count.
            ''' </summary>
            Public Function GetTotalPorAluno() As Decimal
                Return ListaOutros.Sum(Function(x) x.CustoPorUnidadeImputacao)
            End Function

            ''' <summary>
            ''' Overwrites every listed Nivel5 column, discarding any earlier header values.
            ''' </summary>
            Public Sub AtualizaTotaisLinhaPrincipal()
                Nivel5.NumAlunos = GetTotalAlunos()
                Nivel5.PD = GetTotalPD()
                Nivel5.PND = GetTotalPND()
                Nivel5.Func = GetTotalFunc()
                Nivel5.O = GetTotalOutros()
                Nivel5.A = GetTotalAmort()
                Nivel5.Total = GetTotal()
                Nivel5.CustoPorUnidadeImputacao = GetTotalPorAluno()
            End Sub

            ''' <summary>
            ''' The header comes first, then the detail rows in their existing order.
            ''' </summary>
            Public Function ToListaResumo() As List(Of DTOResumoAnalitica)
                Dim l As New List(Of DTOResumoAnalitica)
                l.Add(Nivel5)
                l.AddRange(ListaOutros)
                Return l
            End Function


        End Class

#End Region


    End Class


End Namespace
