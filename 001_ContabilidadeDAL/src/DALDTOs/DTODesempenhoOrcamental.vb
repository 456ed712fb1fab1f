' Holds one line of a report: amounts in five columns (RP, RG, UE, EMPR, FundosAlheios), a derived
' Total, the previous-year total, and display formatting. Lines are built by the constructor or by
' the receipt and payment factories. Their amounts are then set by AtualizaValores, rebuilt from
' other lines (AtualizaValoresPeloTotalLista, SomaTotaisLinha) or accumulated (SomaValores,
' SomaOuSubtraiValores). Each of these ends with CalculaColunaTotal, so Total stays the rounded
' sum of the five columns; setting a property directly does not refresh it. ValoresConta groups
' account debit and credit amounts by classification and totals them for chosen funding sources.
Imports ContabilidadeDAL.DAL.DesempenhoOrcamentalService
Imports ContabilidadeDAL.DAL.UtilService
Imports ContabilidadeDAL.DAL.SNCOrcamentoService
Imports ContabilidadeDAL.DAL
Imports System.Runtime.CompilerServices

Namespace DALDTOs


    Public Class DTODesempenhoOrcamental
        Public Property Codigo As String
        Public Property Descricao As String
        Public Property RP As Double
        Public Property RG As Double
        Public Property UE As Double
        Public Property EMPR As Double
        Public Property FundosAlheios As Double
        ''' <summary>
        ''' Derived column: sum of RP, RG, UE, EMPR and FundosAlheios. It does not include
        ''' TotalAnoAnterior.
        ''' </summary>
        Public Property Total As Double
        Public Property FormatacaoLinha As Formatacao
        Public Property LinhaPrincipal As Boolean
        Public Property Rubrica As String
        Public Property Mapa As TipoMapa
        Public Property TipoReceitaDespesa As TipoReceitaDespesa
        Public Property TotalAnoAnterior As Double

        ''' <summary>
        ''' FormatacaoLinha must not be Nothing, because the last step reads its Negrito and
        ''' NumTabs.
        ''' </summary>
        Public Sub New(Codigo As String, Descricao As String, RP As Double, RG As Double, UE As Double, EMPR As Double, FundosAlheios As Double, TotalAnoAnterior As Double, _
                       FormatacaoLinha As Formatacao, LinhaPrincipal As Boolean, Rubrica As String, Mapa As TipoMapa, TipoReceitaDespesa As TipoReceitaDespesa)
            Me.Codigo = Codigo
            Me.Descricao = Descricao
            Me.RP = RP
            Me.RG = RG
            Me.UE = UE
            Me.EMPR = EMPR
            Me.FundosAlheios = FundosAlheios
            Me.TotalAnoAnterior = TotalAnoAnterior
            Me.CalculaColunaTotal()
            Me.FormatacaoLinha = FormatacaoLinha
            Me.LinhaPrincipal = LinhaPrincipal
            Me.Rubrica = Rubrica
            Me.Mapa = Mapa
            Me.TipoReceitaDespesa = TipoReceitaDespesa
            ' The same values are passed back in, so this only indents Descricao. Formatacao is a
            ' class, so any other line sharing this instance is affected by the property writes
            ' inside AplicaFormatacao.
            Me.AplicaFormatacao(Me.FormatacaoLinha.Negrito, Me.FormatacaoLinha.NumTabs)
        End Sub

        'Cria a linha sem o tipo de receita/despesa preenchido
        Public Shared Function CriaLinhaRecebSemTipo(codRub As CodRubrica, RP As Double, RG As Double, UE As Double, EMPR As Double, FundosAlheios As Double, TotalAnoAnterior As Double, _
                       FormatacaoLinha As Formatacao, LinhaPrincipal As Boolean, Rubrica As String) As DTODesempenhoOrcamental
            ' NomeReduzido becomes Codigo and NomeLongo becomes Descricao. Mapa is fixed to
            ' Recebimento.
            Return New DTODesempenhoOrcamental(codRub.NomeReduzido, codRub.NomeLongo, RP, RG, UE, EMPR, FundosAlheios, TotalAnoAnterior,
                                               FormatacaoLinha, LinhaPrincipal, Rubrica, TipoMapa.Recebimento, TipoReceitaDespesa.Nenhum)
        End Function
        'Cria a linha sem o tipo de receita/despesa preenchido
        Public Shared Function CriaLinhaPagSemTipo(codRub As CodRubrica, RP As Double, RG As Double, UE As Double, EMPR As Double, FundosAlheios As Double, TotalAnoAnterior As Double, _
                       FormatacaoLinha As Formatacao, LinhaPrincipal As Boolean, Rubrica As String) As DTODesempenhoOrcamental
            ' Same mapping as CriaLinhaRecebSemTipo, but Mapa is fixed to Pagamento.
            Return New DTODesempenhoOrcamental(codRub.NomeReduzido, codRub.NomeLongo, RP, RG, UE, EMPR, FundosAlheios, TotalAnoAnterior,
                                               FormatacaoLinha, LinhaPrincipal, Rubrica, TipoMapa.Pagamento, TipoReceitaDespesa.Nenhum)
        End Function

        ''' <summary>
        ''' Each call prepends spaces to the current Descricao, so calling it twice stacks the
        ''' indentation.
        ''' </summary>
        Public Sub AplicaFormatacao(Negrito As Boolean, NumTabs As Integer)
            Me.FormatacaoLinha.NumTabs = NumTabs
            Me.FormatacaoLinha.Negrito = Negrito
            'Aplica NumTabs
            Me.Descricao = SetTabs(Me.Descricao, NumTabs)
        End Sub
        Private Function SetTabs(Texto As String, NumTabs As Integer) As String
            ' Six spaces per level: NumTabs 2 gives 12 spaces and 0 gives none. A negative NumTabs
            ' makes PadLeft throw ArgumentOutOfRangeException.
            Dim Tabs = "".PadLeft(NumTabs * 6, " "c)
            Return Tabs & Texto
        End Function

        Public Function TemValores() As Boolean
            ' Uses Or rather than OrElse, so every column is compared. A line whose columns and
            ' previous-year total are all zero counts as empty.
            Return (Me.RP <> 0) Or (Me.RG <> 0) Or (Me.UE <> 0) Or (Me.EMPR <> 0) Or (Me.FundosAlheios <> 0) Or (Me.Total <> 0) Or (Me.TotalAnoAnterior <> 0)
        End Function

        Public Sub CalculaColunaTotal()
            ' Example: RP 100, RG 50.25, UE 0, EMPR 10, FundosAlheios 0 gives Total 160.25.
            Total = Arredonda(RP + RG + UE + EMPR + FundosAlheios, 2)
        End Sub
        ''' <summary>
        ''' Overwrites the columns without rounding each one; only Total goes through Arredonda.
        ''' </summary>
        Public Sub AtualizaValores(RP As Double, RG As Double, UE As Double, EMPR As Double, FundosAlheios As Double, TotalAnoAnterior As Double)
            Me.RP = RP
            Me.RG = RG
            Me.UE = UE
            Me.EMPR = EMPR
            Me.FundosAlheios = FundosAlheios
            Me.TotalAnoAnterior = TotalAnoAnterior
            CalculaColunaTotal()
        End Sub

        ''' <summary>
        ''' Atualizas os valores da linha com os somatórios das linhas da lista, discriminado por coluna
        ''' </summary>
        ''' <param name="Lista"></param>
        Public Sub AtualizaValoresPeloTotalLista(Lista As List(Of DTODesempenhoOrcamental))
            ' An empty list makes every Sum return 0, which zeroes the line. A Nothing list
            ' throws.
            Me.RP = Arredonda(Lista.Sum(Function(x) x.RP), 2)
            Me.RG = Arredonda(Lista.Sum(Function(x) x.RG), 2)
            Me.UE = Arredonda(Lista.Sum(Function(x) x.UE), 2)
            Me.EMPR = Arredonda(Lista.Sum(Function(x) x.EMPR), 2)
            Me.FundosAlheios = Arredonda(Lista.Sum(Function(x) x.FundosAlheios), 2)
            Me.TotalAnoAnterior = Arredonda(Lista.Sum(Function(x) x.TotalAnoAnterior), 2)
            Me.CalculaColunaTotal()
        End Sub

        ''' <summary>
        ''' Adds the arguments to the current amounts, then rounds each column with Arredonda to two
        ''' places so errors do not pile up over repeated calls.
        ''' </summary>
        Public Sub SomaValores(RP As Double, RG As Double, UE As Double, EMPR As Double, FundosAlheios As Double, TotalAnoAnterior As Double)
            Me.RP += RP
            Me.RG += RG
            Me.UE += UE
            Me.EMPR += EMPR
            Me.FundosAlheios += FundosAlheios
            Me.TotalAnoAnterior += TotalAnoAnterior
            'Duas casas decimais
            Me.RP = Arredonda(Me.RP, 2)
            Me.RG = Arredonda(Me.RG, 2)
            Me.UE = Arredonda(Me.UE, 2)
            Me.EMPR = Arredonda(Me.EMPR, 2)
            Me.FundosAlheios = Arredonda(Me.FundosAlheios, 2)
            Me.TotalAnoAnterior = Arredonda(Me.TotalAnoAnterior, 2)
            Me.CalculaColunaTotal()
        End Sub

        ''' <summary>
        ''' Faz a soma ou a subtração dos valores entre 2 linhas
        ''' </summary>
        ''' <param name="Linha">Linha a somar/subtrair</param>
        ''' <param name="Subtrair">Indica se para linha, é somada ou subtraída</param>
        Public Sub SomaOuSubtraiValores(Linha As DTODesempenhoOrcamental, Subtrair As Boolean)
            ' A missing line is ignored and leaves the amounts unchanged.
            If Linha Is Nothing Then
                Exit Sub
            End If
            ' The integer sign multiplies each Double. Example: Me.RP 100, Linha.RP 30 and
            ' Subtrair True give 70; with False they give 130.
            Dim SomaSub = 1
            If Subtrair Then
                SomaSub = -1
            End If
            Me.RP += SomaSub * Linha.RP
            Me.RG += SomaSub * Linha.RG
            Me.UE += SomaSub * Linha.UE
            Me.EMPR += SomaSub * Linha.EMPR
            Me.FundosAlheios += SomaSub * Linha.FundosAlheios
            Me.TotalAnoAnterior += SomaSub * Linha.TotalAnoAnterior
            'Duas casas decimais
            Me.RP = Arredonda(Me.RP, 2)
            Me.RG = Arredonda(Me.RG, 2)
            Me.UE = Arredonda(Me.UE, 2)
            Me.EMPR = Arredonda(Me.EMPR, 2)
            Me.FundosAlheios = Arredonda(Me.FundosAlheios, 2)
            Me.TotalAnoAnterior = Arredonda(Me.TotalAnoAnterior, 2)
            Me.CalculaColunaTotal()
        End Sub

        ''' <summary>
        ''' Pairs one account's debit and credit amounts with its DTOContas data, which supplies the
        ''' classification and funding source used below.
        ''' </summary>
        Public Class ValoresConta
            Public Property ValorDebito As Double
            Public Property ValorCredito As Double
            Public Property DadosConta As DTOContas

            Public Sub New(ValorDebito As Double, ValorCredito As Double, DadosConta As DTOContas)
                Me.ValorDebito = ValorDebito
                Me.ValorCredito = ValorCredito
                Me.DadosConta = DadosConta
            End Sub

            ''' <summary>
            ''' Groups entries by DadosConta._Classificacao, keeping their input order within each
            ''' group. A Nothing classification makes Dictionary throw.
            ''' </summary>
            Public Shared Function GetDcValoresPorClEconomica(Lst As List(Of ValoresConta)) As Dictionary(Of String, List(Of ValoresConta))
                Dim Resultado As New Dictionary(Of String, List(Of ValoresConta))
                For Each LinhaVal In Lst
                    If Not Resultado.ContainsKey(LinhaVal.DadosConta._Classificacao) Then
                        Resultado.Add(LinhaVal.DadosConta._Classificacao, New List(Of ValoresConta))
                    End If
                    Resultado(LinhaVal.DadosConta._Classificacao).Add(LinhaVal)
                Next
                Return Resultado
            End Function

            ''' <summary>
            ''' Calcula o total da lista filtrando pelas fontes financiadoras da lista
            ''' </summary>
            ''' <param name="Lst">Lista de onde será calculado do total</param>
            ''' <param name="LstFF">Lista das fontes financiadoras</param>
            ''' <param name="DebitoMenosCredito">Indica se a fórmula usada para o total é Débito-Crédito</param>
            ''' <returns></returns>
            Public Shared Function CalculaValorLstFF(Lst As List(Of ValoresConta), LstFF As List(Of String), DebitoMenosCredito As Boolean) As Double
                ' An empty funding-source list returns 0 without scanning Lst.
                If LstFF.Count = 0 Then
                    Return 0
                Else
                    ' Funding sources are matched by exact string comparison through
                    ' List.Contains.
                    Dim Filtradas = Lst.FindAll(Function(x) LstFF.Contains(x.DadosConta._FonteFinanc))
                    Dim Resultado As Double = 0
                    ' Example: debit 100 and credit 40 give 60 when DebitoMenosCredito is True and
                    ' -60 otherwise.
                    If DebitoMenosCredito Then
                        Resultado = Arredonda(Filtradas.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
                    Else
                        Resultado = Arredonda(Filtradas.Sum(Function(x) x.ValorCredito - x.ValorDebito), 2)
                    End If
                    Return Resultado
                End If
            End Function
        End Class
        ''' <summary>
        ''' Display settings for a line. NumTabs is turned into leading spaces by SetTabs;
        ''' MostrarValores is stored but not read in this class.
        ''' </summary>
        Public Class Formatacao
            Public Property Negrito As Boolean
            Public Property NumTabs As Integer
            Public Property MostrarValores As Boolean

            Public Sub New(Negrito As Boolean, NumTabs As Integer, MostrarValores As Boolean)
                Me.Negrito = Negrito
                Me.NumTabs = NumTabs
                Me.MostrarValores = MostrarValores
            End Sub
            ''' <summary>
            ''' Returns a new instance on every call, so a line changing its own Formatacao does not
            ''' affect other lines built from GetDefault.
            ''' </summary>
            Public Shared Function GetDefault() As Formatacao
                Return New Formatacao(False, 0, True)
            End Function
            Public Shared Function GetNegrito() As Formatacao
                Return New Formatacao(True, 0, True)
            End Function
        End Class

        ''' <summary>
        ''' Works like AtualizaValoresPeloTotalLista, but as a shared method on the object Linha
        ''' refers to. Previous values are discarded, and an empty list zeroes the line.
        ''' </summary>
        Public Shared Sub SomaTotaisLinha(ByRef Linha As DTODesempenhoOrcamental, ListaDados As List(Of DTODesempenhoOrcamental))
            Linha.RP = Arredonda(ListaDados.Sum(Function(x) x.RP), 2)
            Linha.RG = Arredonda(ListaDados.Sum(Function(x) x.RG), 2)
            Linha.UE = Arredonda(ListaDados.Sum(Function(x) x.UE), 2)
            Linha.EMPR = Arredonda(ListaDados.Sum(Function(x) x.EMPR), 2)
            Linha.FundosAlheios = Arredonda(ListaDados.Sum(Function(x) x.FundosAlheios), 2)
            Linha.TotalAnoAnterior = Arredonda(ListaDados.Sum(Function(x) x.TotalAnoAnterior), 2)
            Linha.CalculaColunaTotal()
        End Sub

        ''' <summary>
        ''' Explicit values 0 and 1 fix how the two kinds of line compare and convert to integers.
        ''' </summary>
        Public Enum TipoMapa
            Recebimento = 0
            Pagamento = 1
        End Enum

    End Class

End Namespace
