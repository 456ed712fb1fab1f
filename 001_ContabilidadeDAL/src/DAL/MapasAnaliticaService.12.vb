' Builds the rows of an analytic cost summary as a tree of up to three levels. DTOResumoAnalitica
' is one row: the PD, PND, Func, A, O and Total columns, a student count, a per-unit cost, an
' indent level and one DTOResumoCustoIndireto bucket for each indirect-cost code.
' InfoLinhaPrincipal owns a top-level row and its second-level groups. It recomputes its row by
' summing those groups and flattens the tree into an ordered list. Totals must be filled in at the
' lower levels before the upper levels sum them.
Imports ContabilidadeDAL.DALDTOs.DTOAnalitica

Namespace DAL
    Partial Public Class MapasAnaliticaService
        Public Class DTOResumoAnalitica
            ''' <summary>
            ''' AnoLetivo is not stored. It is used only to fetch the indirect-cost codes for that
            ''' year.
            ''' </summary>
            Public Sub New(CentroCustos As String, ContaPOC As String, NumAlunos As Integer, PD As Decimal, PND As Decimal, Func As Decimal, A As Decimal, O As Decimal, Total As Decimal, CustoPorUnidadeImputacao As Decimal, Negrito As Boolean, IdNivel As Integer, IdEscola As Integer, NivelParaDentro As Integer, AnoLetivo As Integer)
                Me.CentroCustos = CentroCustos
                Me.ContaPOC = ContaPOC
                Me.NumAlunos = NumAlunos
                Me.PD = PD
                Me.PND = PND
                Me.Func = Func
                Me.A = A
                Me.O = O
                Me.Total = Total
                Me.CustoPorUnidadeImputacao = CustoPorUnidadeImputacao
                MostrarANegrito = Negrito
                Me.IdNivel = IdNivel
                Me.IdEscola = IdEscola
                Me.NivelParaDentro = NivelParaDentro
                ListaAnalitica = New List(Of Linha)
                DcCIndireto = New Dictionary(Of Integer, DTOResumoCustoIndireto)
                ' Only the keys of the fetched dictionary are used. Each row gets its own zeroed
                ' bucket per code, so adding to one row's bucket never changes another row's
                ' bucket.
                Dim dcCIndirectos = GetDcCodigoCustoIndireto(AnoLetivo)
                For Each CCI In dcCIndirectos.Keys    'Codigo Custo Indireto
                    DcCIndireto.Add(CCI, New DTOResumoCustoIndireto(0, 0, 0, 0, 0, 0))
                Next
            End Sub

            ''' <summary>
            ''' Adds to the running values instead of replacing them. CustoPorUnidadeImputacao is
            ''' also summed and not recomputed from Total and NumAlunos, so merging rows with
            ''' per-unit costs of 20 and 30 gives 50.
            ''' </summary>
            Public Sub AcrescentaTotais(NAlunos As Integer, PeD As Decimal, PeND As Decimal, Funcion As Decimal, Amort As Decimal, Outros As Decimal, Tot As Decimal, CustoPorAluno As Decimal)
                NumAlunos += NAlunos
                Me.PD += PeD
                Me.PND += PeND
                Me.Func += Funcion
                Me.A += Amort
                Me.O += Outros
                Me.Total += Tot
                Me.CustoPorUnidadeImputacao += CustoPorAluno
            End Sub


            ''' <summary>
            ''' Clamping writes back to NivelParaDentro, so a value of 0 or less becomes 1 and stays
            ''' 1. With NivelParaDentro = 3 and the default of 4, the name is prefixed by (3-1)*4 =
            ''' 8 spaces.
            ''' </summary>
            Public Function GetDescricaoAoNivel(Optional NumTabsPorNivel As Integer = 4) As String
                If NivelParaDentro < 1 Then
                    NivelParaDentro = 1
                End If

                Return InsertTab((NivelParaDentro - 1) * NumTabsPorNivel) & CentroCustos
            End Function

            ''' <summary>
            ''' Padding an empty string on the left yields exactly N spaces, or an empty string when
            ''' N is 0.
            ''' </summary>
            Private Function InsertTab(N As Integer) As String
                Dim StrRes As String = ""
                Return StrRes.PadLeft(N, " "c)
            End Function

            ''' <summary>
            ''' Outputs are reset first, so anything the caller passed in is discarded. With no
            ''' indirect-cost codes all six stay 0. The TotalCustoIndireto property is not updated
            ''' here.
            ''' </summary>
            Public Sub GetTotalCustoIndireto(ByRef TotalPD As Decimal, ByRef TotalPND As Decimal, ByRef TotalFunc As Decimal, ByRef TotalAmort As Decimal, ByRef TotalOutros As Decimal, ByRef Total As Decimal)
                TotalPD = 0
                TotalPND = 0
                TotalFunc = 0
                TotalAmort = 0
                TotalOutros = 0
                Total = 0
                For Each CCi In DcCIndireto.Keys
                    TotalPD += DcCIndireto(CCi).PD
                    TotalPND += DcCIndireto(CCi).PND
                    TotalFunc += DcCIndireto(CCi).Func
                    TotalAmort += DcCIndireto(CCi).A
                    TotalOutros += DcCIndireto(CCi).O
                    Total += DcCIndireto(CCi).Total
                Next
            End Sub


            Public Property CentroCustos As String
            Public Property ContaPOC As String
            Public Property NumAlunos As Integer
            Public Property PD As Decimal
            Public Property PND As Decimal
            Public Property Func As Decimal
            Public Property A As Decimal
            Public Property O As Decimal
            Public Property Total As Decimal
            Public Property CustoPorUnidadeImputacao As Decimal
            Public Property MostrarANegrito As Boolean
            Public Property IdEscola As Integer
            Public Property IdNivel As Integer
            ''' <summary>
            ''' Not set by the constructor, so it keeps its default until assigned.
            ''' </summary>
            Public Property TipoEns As ContabilidadeAnaliticaService.TipoEnsino
            Public Property DcCIndireto As Dictionary(Of Integer, DTOResumoCustoIndireto)    'Dictionary<Codigo do Custo Indireto, Valores>

            ''' <summary>
            ''' Neither this nor TotalCustoDiretoMaisIndireto is filled by the code in this class.
            ''' </summary>
            Public Property TotalCustoIndireto As Decimal
            Public Property TotalCustoDiretoMaisIndireto As Decimal
            Public Property IdDisciplina As Integer

            Public Property NivelParaDentro As Integer  'O Nivel + Interior possível. Começa em 1
            '     a coluna Centro de Custos do Excel fica mais à direita cada vez que NivelParaDentro é maior.

            Public Property ListaAnalitica As List(Of Linha)

        End Class


        ''' <summary>
        ''' Holds the six cost columns for a single indirect-cost code inside a DTOResumoAnalitica
        ''' row.
        ''' </summary>
        Public Class DTOResumoCustoIndireto
            Public Sub New(PD As Decimal, PND As Decimal, Func As Decimal, A As Decimal, O As Decimal, Total As Decimal)
                Me.PD = PD
                Me.PND = PND
                Me.Func = Func
                Me.A = A
                Me.O = O
                Me.Total = Total
            End Sub

            ''' <summary>
            ''' Overwrites all six values, whereas AcrescentaTotais below adds to them.
            ''' </summary>
            Public Sub SetValores(PD As Decimal, PND As Decimal, Func As Decimal, A As Decimal, O As Decimal, Total As Decimal)
                Me.PD = PD
                Me.PND = PND
                Me.Func = Func
                Me.A = A
                Me.O = O
                Me.Total = Total
            End Sub

            Public Sub AcrescentaTotais(PeD As Decimal, PeND As Decimal, Funcion As Decimal, Amort As Decimal, Outros As Decimal, Tot As Decimal)
                PD += PeD
                PND += PeND
                Func += Funcion
                A += Amort
                O += Outros
                Total += Tot
            End Sub

            Public Property PD As Decimal
            Public Property PND As Decimal
            Public Property Func As Decimal
            Public Property A As Decimal
            Public Property O As Decimal
            Public Property Total As Decimal

        End Class


        Public Class InfoLinhaPrincipal    'EscolaCC ou CursoCC inicialmente
            Public Sub New()
                ' Starts with a blank row, so totals can be recomputed even before a real row is
                ' assigned. Year 0 is passed, so its indirect buckets are whatever codes the
                ' lookup returns for 0.
                Nivel1 = New DTOResumoAnalitica("", "", 0, 0, 0, 0, 0, 0, 0, 0, False, 0, 0, 0, 0)
            End Sub

            ''' <summary>
            ''' This and the following getters each sum one column over the second-level rows. An
            ''' empty ListaNiveis2 gives 0.
            ''' </summary>
            Public Function GetTotalAlunos() As Integer
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.NumAlunos)
            End Function

            Public Function GetTotalPD() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.PD)
            End Function

            Public Function GetTotalPND() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.PND)
            End Function

            Public Function GetTotalFunc() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.Func)
            End Function

            Public Function GetTotalOutros() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.O)
            End Function

            Public Function GetTotalAmort() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.A)
            End Function

            Public Function GetTotal() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.Total)
            End Function

            ''' <summary>
            ''' Adds the children's per-unit costs instead of dividing the total by the student
            ''' count.
            ''' </summary>
            Public Function GetTotalPorAluno() As Decimal
                Return ListaNiveis2.Sum(Function(x) x.Nivel2.CustoPorUnidadeImputacao)
            End Function

            ''' <summary>
            ''' Overwrites the top row's columns with the sums of its children, so call it after
            ''' every second-level row is final. DcCIndireto buckets are not aggregated here.
            ''' </summary>
            Public Sub AtualizaTotaisLinhaPrincipal()
                If Nivel1 Is Nothing Then
                    Return
                End If

                Nivel1.NumAlunos = GetTotalAlunos()
                Nivel1.PD = GetTotalPD()
                Nivel1.PND = GetTotalPND()
                Nivel1.Func = GetTotalFunc()
                Nivel1.O = GetTotalOutros()
                Nivel1.A = GetTotalAmort()
                Nivel1.Total = GetTotal()
                Nivel1.CustoPorUnidadeImputacao = GetTotalPorAluno()
            End Sub

            ''' <summary>
            ''' Returns the parent first, then each second-level group's own flattened rows in list
            ''' order. This gives the top-down order used for the indented description column.
            ''' </summary>
            Public Function ToListaResumo() As List(Of DTOResumoAnalitica)
                Dim Lista As New List(Of DTOResumoAnalitica)
                If Nivel1 Is Nothing Then
                    Return Lista
                End If

                Lista.Add(Nivel1)
                For Each Info2 In ListaNiveis2
                    Lista.AddRange(Info2.ToListaResumo())
                Next

                Return Lista
            End Function

            Public Property Nivel1 As DTOResumoAnalitica
            ''' <summary>
            ''' Created by As New, so it is never Nothing unless replaced. The Sum getters rely on
            ''' this.
            ''' </summary>
            Public Property ListaNiveis2 As New List(Of InfoSegundoNivel)
        End Class


        Partial Public Class InfoSegundoNivel   'Disciplinas se Escola; Turno se Curso
            ''' <summary>
            ''' Same summing pattern one level down, over the third-level rows. An empty list gives
            ''' 0.
            ''' </summary>
            Public Function GetTotalAlunos() As Integer
                Return ListaNiveis3.Sum(Function(x) x.Nivel3.NumAlunos)
            End Function

            Public Function GetTotalPD() As Decimal
                Return ListaNiveis3.Sum(Function(x) x.Nivel3.PD)
            End Function

            ''' <summary>
            ''' Read by InfoLinhaPrincipal's getters for every group, so it must be assigned before
            ''' those sums run.
            ''' </summary>
            Public Property Nivel2 As DTOResumoAnalitica
            Public Property ListaNiveis3 As New List(Of InfoTerceiroNivel)

        End Class


    End Class

End Namespace
