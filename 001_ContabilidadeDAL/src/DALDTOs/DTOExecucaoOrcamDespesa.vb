' Holds one line of a budget expenditure execution report, with its amounts as Double properties,
' a nested indentation and display setting, and helpers that recompute the line's derived totals.
' Callers fill the input amounts, call AtualizaTotaisLinha to derive the paid total, commitments
' in transit and obligations still unpaid, and may indent the detailed classification text.
' AtualizaTotaisExecucaoDepesaSiglaPrincipais works on a whole list. It finds the two-character
' Sigla rows and overwrites their amounts with the sums of the longer Sigla rows that start with
' that code, through SomaTotaisExecucaoDepesa. Rows are changed in place, so the caller's list
' sees the new totals.
Imports ContabilidadeDAL.DAL
Namespace DALDTOs


    Public Class DTOExecucaoOrcamDespesa
        ''' <summary>
        ''' Defaults to an empty string because the list routines read Sigla.Length, which would
        ''' fail on Nothing.
        ''' </summary>
        Public Property Sigla As String = ""
        Public Property ClassifDetalhada As String = ""
        ''' <summary>
        ''' Has no default, so it stays Nothing after the parameterless constructor; VB's = operator
        ''' still treats Nothing as equal to "" in the list filters.
        ''' </summary>
        Public Property ClassifEconomica As String
        Public Property DespPorPagarPeriodoAnt As Double
        Public Property DotacoesCorrigidas As Double
        Public Property Cativos As Double
        Public Property Descativos As Double
        Public Property DotacoesDisp As Double
        Public Property Cabimentos As Double
        Public Property Compromissos As Double
        Public Property Obrigacoes As Double
        Public Property DespPagasBrutas As Double
        Public Property RepEmitidas As Double
        Public Property RepRecebidas As Double
        Public Property DespPagasLiqPanterior As Double
        Public Property DespPagasLiqPcorrente As Double
        ''' <summary>
        ''' Derived field: AtualizaTotaisLinha overwrites it, and SomaTotaisExecucaoDepesa does not
        ''' sum it.
        ''' </summary>
        Public Property DespPagasLiqPTotal As Double
        ''' <summary>
        ''' Derived field, recomputed as Compromissos minus Obrigacoes.
        ''' </summary>
        Public Property CompTransitar As Double
        ''' <summary>
        ''' Derived field, recomputed as Obrigacoes minus DespPagasLiqPTotal, so it depends on
        ''' DespPagasLiqPTotal being current.
        ''' </summary>
        Public Property ObrigPorPagar As Double
        Public Property CompAssumidosFutN1 As Double
        Public Property CompAssumidosFutN2 As Double
        Public Property CompAssumidosFutN3 As Double
        Public Property CompAssumidosFutN4 As Double
        Public Property CompAssumidosFutPSeguintes As Double
        Public Property ObrigPFuturosN1 As Double
        Public Property ObrigPfuturosN2 As Double
        Public Property ObrigPfuturosN3 As Double
        Public Property ObrigPfuturosN4 As Double
        Public Property ObrigPfuturosSeguintes As Double
        ''' <summary>
        ''' The initializer gives every instance a non-indented, non-bold format, even one built
        ''' with the parameterless constructor.
        ''' </summary>
        Public Property Formatacao As New FormatacaoClassifDetalhada(False, 0, False)
        Public Property Tipo As SNCOrcamentoService.TipoReceitaDespesa

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Display settings for one row: bold flag, indentation level and whether amounts are
        ''' hidden; AplicaFormatacaoClassifDetalhada keeps them in step with the indented text.
        ''' </summary>
        Public Class FormatacaoClassifDetalhada

            Public Sub New(Negrito As Boolean, NumTabs As Integer, NaoMostrarValores As Boolean)
                Me.Negrito = Negrito
                Me.NumeroTabs = NumTabs
                Me.NaoMostrarValores = NaoMostrarValores
            End Sub
            Public Property Negrito As Boolean
            Public Property NumeroTabs As Integer
            Public Property NaoMostrarValores As Boolean
        End Class
        ''' <summary>
        ''' Copies each argument to its property in order; the derived totals are stored as passed
        ''' and are not recomputed here.
        ''' </summary>
        Public Sub New(Sigla As String,
                       ClassifDetalhada As String,
                       ClassifEconomica As String,
                       DespPorPagarPeriodoAnt As Double,
                       DotacoesCorrigidas As Double,
                       Cativos As Double,
                       Descativos As Double,
                       DotacoesDisp As Double,
                       Cabimentos As Double,
                       Compromissos As Double,
                       Obrigacoes As Double,
                       DespPagasBrutas As Double,
                       RepEmitidas As Double,
                       RepRecebidas As Double,
                       DespPagasLiqPanterior As Double,
                       DespPagasLiqPcorrente As Double,
                       DespPagasLiqPTotal As Double,
                       CompTransitar As Double,
                       ObrigPorPagar As Double,
                       CompAssumidosFutN1 As Double,
                       CompAssumidosFutN2 As Double,
                       CompAssumidosFitN3 As Double,
                       CompAssumidosFutN4 As Double,
                       CompAssumodosFutPSeguintes As Double,
                       ObrigPFuturosN1 As Double,
                       ObrigPfuturosN2 As Double,
                       ObrigPfuturosN3 As Double,
                       ObrigPfuturosN4 As Double,
                       ObrigPfuturosSeguintes As Double,
                       Tipo As SNCOrcamentoService.TipoReceitaDespesa)
            Me.Sigla = Sigla
            Me.ClassifDetalhada = ClassifDetalhada
            Me.ClassifEconomica = ClassifEconomica
            Me.DespPorPagarPeriodoAnt = DespPorPagarPeriodoAnt
            Me.DotacoesCorrigidas = DotacoesCorrigidas
            Me.Cativos = Cativos
            Me.Descativos = Descativos
            Me.DotacoesDisp = DotacoesDisp
            Me.Cabimentos = Cabimentos
            Me.Compromissos = Compromissos
            Me.Obrigacoes = Obrigacoes
            Me.DespPagasBrutas = DespPagasBrutas
            Me.RepEmitidas = RepEmitidas
            Me.RepRecebidas = RepRecebidas
            Me.DespPagasLiqPanterior = DespPagasLiqPanterior
            Me.DespPagasLiqPcorrente = DespPagasLiqPcorrente
            Me.DespPagasLiqPTotal = DespPagasLiqPTotal
            Me.CompTransitar = CompTransitar
            Me.ObrigPorPagar = ObrigPorPagar
            Me.CompAssumidosFutN1 = CompAssumidosFutN1
            Me.CompAssumidosFutN2 = CompAssumidosFutN2
            Me.CompAssumidosFutN3 = CompAssumidosFitN3
            Me.CompAssumidosFutN4 = CompAssumidosFutN4
            Me.CompAssumidosFutPSeguintes = CompAssumodosFutPSeguintes
            Me.ObrigPFuturosN1 = ObrigPFuturosN1
            Me.ObrigPfuturosN2 = ObrigPfuturosN2
            Me.ObrigPfuturosN3 = ObrigPfuturosN3
            Me.ObrigPfuturosN4 = ObrigPfuturosN4
            Me.ObrigPfuturosSeguintes = ObrigPfuturosSeguintes
            ' Resets the format explicitly, so a constructed row always starts at zero indentation
            ' whatever the initializer holds.
            Me.Formatacao = New FormatacaoClassifDetalhada(False, 0, False)
            Me.Tipo = Tipo
        End Sub

        ''' <summary>
        ''' For example, 30 for the previous period plus 20 for the current one gives 50, which is
        ''' then passed to Arredonda with 2.
        ''' </summary>
        Private Sub AtualizaTotalDespPagasLiquidas()

            DespPagasLiqPTotal = Arredonda(DespPagasLiqPanterior + DespPagasLiqPcorrente, 2)

        End Sub
        ''' <summary>
        ''' For example, 100 committed minus 60 in obligations leaves 40 in transit.
        ''' </summary>
        Private Sub AtualizaTotalCompromissosTansitar()

            CompTransitar = Arredonda(Compromissos - Obrigacoes, 2)

        End Sub
        ''' <summary>
        ''' Reads DespPagasLiqPTotal, so the paid total must be computed first.
        ''' </summary>
        Private Sub AtualizaTotalObrigacoesPorPagar()

            ObrigPorPagar = Arredonda(Obrigacoes - DespPagasLiqPTotal, 2)

        End Sub
        ''' <summary>
        ''' The order matters: ObrigPorPagar uses the DespPagasLiqPTotal set by the first call. With
        ''' Obrigacoes 80 and 30 + 20 paid, the result is 80 - 50 = 30.
        ''' </summary>
        Public Sub AtualizaTotaisLinha()

            AtualizaTotalDespPagasLiquidas()
            AtualizaTotalCompromissosTansitar()
            AtualizaTotalObrigacoesPorPagar()
        End Sub

        Public Sub AplicaFormatacaoClassifDetalhada(Negrito As Boolean, NumTabs As Integer, NaoMostrarValores As Boolean)
            Dim Recuo As String

            Formatacao.Negrito = Negrito
            Formatacao.NumeroTabs = NumTabs
            Formatacao.NaoMostrarValores = NaoMostrarValores
            ' Each level adds six spaces; NumTabs 2 gives twelve. A negative NumTabs makes PadLeft
            ' throw ArgumentOutOfRangeException.
            Recuo = "".PadLeft(NumTabs * 6, " "c)
            ' The padding is prepended rather than reapplied, so calling this twice on the same
            ' row stacks the indentation.
            ClassifDetalhada = Recuo + ClassifDetalhada
        End Sub

        Public Function TemValores() As Boolean

            ' Uses non-short-circuit Or, so every field is compared. The derived totals count too,
            ' and a row with only a stale CompTransitar still reports values.
            Return DespPorPagarPeriodoAnt <> 0 Or
                    DotacoesCorrigidas <> 0 Or
                    Cativos <> 0 Or
                    Descativos <> 0 Or
                    DotacoesDisp <> 0 Or
                    Cabimentos <> 0 Or
                    Compromissos <> 0 Or
                    Obrigacoes <> 0 Or
                    DespPagasBrutas <> 0 Or
                    RepEmitidas <> 0 Or
                    RepRecebidas <> 0 Or
                    DespPagasLiqPanterior <> 0 Or
                    DespPagasLiqPcorrente <> 0 Or
                    DespPagasLiqPTotal <> 0 Or
                    CompTransitar <> 0 Or
                    ObrigPorPagar <> 0 Or
                    CompAssumidosFutN1 <> 0 Or
                    CompAssumidosFutN2 <> 0 Or
                    CompAssumidosFutN3 <> 0 Or
                    CompAssumidosFutN4 <> 0 Or
                    CompAssumidosFutPSeguintes <> 0 Or
                    ObrigPFuturosN1 <> 0 Or
                    ObrigPfuturosN2 <> 0 Or
                    ObrigPfuturosN3 <> 0 Or
                    ObrigPfuturosN4 <> 0 Or
                    ObrigPfuturosSeguintes <> 0

        End Function

        ''' <summary>
        ''' Overwrites each input amount of Linha with the sum of that field across ListaDados.
        ''' Sigla, ClassifDetalhada and Formatacao are left as they were.
        ''' </summary>
        Public Shared Sub SomaTotaisExecucaoDepesa(ByRef Linha As DTOExecucaoOrcamDespesa, ListaDados As List(Of DTOExecucaoOrcamDespesa))
            ' An empty list sums to 0, so the target row's amounts become zero.
            Linha.DespPorPagarPeriodoAnt = Arredonda(ListaDados.Sum(Function(x) x.DespPorPagarPeriodoAnt), 2)
            Linha.DotacoesCorrigidas = Arredonda(ListaDados.Sum(Function(x) x.DotacoesCorrigidas), 2)
            Linha.Cativos = Arredonda(ListaDados.Sum(Function(x) x.Cativos), 2)
            Linha.Descativos = Arredonda(ListaDados.Sum(Function(x) x.Descativos), 2)
            Linha.DotacoesDisp = Arredonda(ListaDados.Sum(Function(x) x.DotacoesDisp), 2)
            Linha.Cabimentos = Arredonda(ListaDados.Sum(Function(x) x.Cabimentos), 2)
            Linha.Compromissos = Arredonda(ListaDados.Sum(Function(x) x.Compromissos), 2)
            Linha.Obrigacoes = Arredonda(ListaDados.Sum(Function(x) x.Obrigacoes), 2)
            Linha.DespPagasBrutas = Arredonda(ListaDados.Sum(Function(x) x.DespPagasBrutas), 2)
            Linha.RepEmitidas = Arredonda(ListaDados.Sum(Function(x) x.RepEmitidas), 2)
            Linha.RepRecebidas = Arredonda(ListaDados.Sum(Function(x) x.RepRecebidas), 2)
            Linha.DespPagasLiqPanterior = Arredonda(ListaDados.Sum(Function(x) x.DespPagasLiqPanterior), 2)
            Linha.DespPagasLiqPcorrente = Arredonda(ListaDados.Sum(Function(x) x.DespPagasLiqPcorrente), 2)
            Linha.CompAssumidosFutN1 = Arredonda(ListaDados.Sum(Function(x) x.CompAssumidosFutN1), 2)
            Linha.CompAssumidosFutN2 = Arredonda(ListaDados.Sum(Function(x) x.CompAssumidosFutN2), 2)
            Linha.CompAssumidosFutN3 = Arredonda(ListaDados.Sum(Function(x) x.CompAssumidosFutN3), 2)
            Linha.CompAssumidosFutN4 = Arredonda(ListaDados.Sum(Function(x) x.CompAssumidosFutN4), 2)
            Linha.CompAssumidosFutPSeguintes = Arredonda(ListaDados.Sum(Function(x) x.CompAssumidosFutPSeguintes), 2)
            Linha.ObrigPFuturosN1 = Arredonda(ListaDados.Sum(Function(x) x.ObrigPFuturosN1), 2)
            Linha.ObrigPfuturosN2 = Arredonda(ListaDados.Sum(Function(x) x.ObrigPfuturosN2), 2)
            Linha.ObrigPfuturosN3 = Arredonda(ListaDados.Sum(Function(x) x.ObrigPfuturosN3), 2)
            Linha.ObrigPfuturosN4 = Arredonda(ListaDados.Sum(Function(x) x.ObrigPfuturosN4), 2)
            Linha.ObrigPfuturosSeguintes = Arredonda(ListaDados.Sum(Function(x) x.ObrigPfuturosSeguintes), 2)

            ' The three derived totals are not summed. They are rebuilt from the summed inputs, so
            ' they stay consistent with the new figures.
            Linha.AtualizaTotaisLinha()

        End Sub

        ''' <summary>
        ''' A principal row with no matching detail rows is skipped and keeps its existing amounts.
        ''' </summary>
        Public Shared Sub AtualizaTotaisExecucaoDepesaSiglaPrincipais(ByRef ListaDados As List(Of DTOExecucaoOrcamDespesa))
            Dim LinhasPrincipais As List(Of DTOExecucaoOrcamDespesa)
            Dim LinhasClassifDent As List(Of DTOExecucaoOrcamDespesa)
            Dim Siglas As List(Of String)

            ' Principal rows have a two-character Sigla and no economic classification. The And is
            ' non-short-circuit, so Sigla must be non-Nothing for every row.
            LinhasPrincipais = ListaDados.FindAll(Function(x) x.Sigla.Length = 2 And x.ClassifEconomica = "")
            ' Detail rows are any row with a longer Sigla and no economic classification, at any
            ' depth of the code.
            LinhasClassifDent = ListaDados.FindAll(Function(x) x.Sigla.Length > 2 And x.ClassifEconomica = "")

            ' If two principal rows share a Sigla, the code appears twice here.
            Siglas = LinhasPrincipais.Select(Function(x) x.Sigla).ToList
            For Each LinhaPrincipais In Siglas
                ' Find returns the first principal row with that code, so a second row with the
                ' same Sigla is never updated.
                Dim Linha = LinhasPrincipais.Find(Function(x) x.Sigla = LinhaPrincipais)
                If Linha Is Nothing Then
                Else
                    Dim ListaClassifDent As List(Of DTOExecucaoOrcamDespesa)
                    ' Prefix match: for principal "01", every row such as "011" or "0105" is
                    ' included together, whatever its length beyond two.
                    ListaClassifDent = LinhasClassifDent.FindAll(Function(x) x.Sigla.StartsWith(LinhaPrincipais))
                    ' No detail rows means nothing to sum, so the principal row is not zeroed.
                    If ListaClassifDent.Count = 0 Then
                        Continue For
                    Else
                        SomaTotaisExecucaoDepesa(Linha, ListaClassifDent)
                    End If
                End If
            Next
        End Sub
    End Class

End Namespace
