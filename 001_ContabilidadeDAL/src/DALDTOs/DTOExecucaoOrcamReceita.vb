' Holds one row of a revenue budget-execution listing: eighteen Double amounts, a label
' (ClassifDetalhada) with display formatting, and the keys Sigla, Tipo, ChaveId and LinhaPrincipal
' that decide how rows are grouped. Rows are filled through either constructor.
' AplicaFormatacaoClassifDetalhada records formatting and indents the label. The shared
' AtualizaTotaisExecucaoReceitaSiglaPrincipais picks, for each principal row, the matching
' secondary rows and hands them to SomaTotaisExecucaoReceita, which overwrites the principal's
' amounts with their totals.
Imports ContabilidadeDAL.DAL.SNCOrcamentoService
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
  Public Class DTOExecucaoOrcamReceita
    Property Sigla As String = ""
    Property ClassifDetalhada As String = ""
    ''' <summary>
    ''' Has no default, so it stays Nothing unless set; the secondary-row filter compares it with ""
    ''' using VB string equality, where Nothing equals "".
    ''' </summary>
    Property Rubrica As String
    Property PrevisoesCorrigidas As Double
    Property PrevisoesLiquidar As Double
    Property RecPorCobrarPeriodosAnt As Double
    Property ReceitasLiquidadas As Double
    Property LiquidacoesAnuladas As Double
    Property ReceitasCobradasBrutas As Double
    Property ReembolsosEmitidos As Double
    Property ReembolsosPagos As Double
    Property RecCobradasLiqPerioAnt As Double
    Property RecCobradasLiqPerioCorr As Double
    Property RecCobradasLiqTotal As Double
    Property RecebDiferidos As Double
    Property RecPorCobrarFinalPeriodo As Double
    Property LiqPerioFuturos_n1 As Double
    Property LiqPerioFuturos_n2 As Double
    Property LiqPerioFuturos_n3 As Double
    Property LiqPerioFuturos_n4 As Double
    Property LiqPerioFuturos_seguintes As Double
    ''' <summary>
    ''' Every instance starts unformatted (not bold, zero tabs, values shown); the full constructor
    ''' does not touch it, so only AplicaFormatacaoClassifDetalhada or direct assignment changes it.
    ''' </summary>
    Property Formatacao As New FormatacaoClassifDetalhada(False, 0, False)
    'id da linha, para poder ser agrupado (ex: 1/R/20010131/1) ver DTOBalancete
    Property ChaveId As String = ""
    Property Tipo As TipoReceitaDespesa
    ''' <summary>
    ''' Marks a row as a total target: AtualizaTotaisExecucaoReceitaSiglaPrincipais overwrites the
    ''' amounts of rows with True and sums only rows with False.
    ''' </summary>
    Property LinhaPrincipal As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies every argument as given; Formatacao keeps its default.
    ''' </summary>
    Public Sub New(Sigla As String, ClassifDetalhada As String, Rubrica As String, PrevisoesCorrigidas As Double, PrevisoesLiquidar As Double, RecPorCobrarPeriodosAnt As Double, ReceitasLiquidadas As Double, LiquidacoesAnuladas As Double, ReceitasCobradasBrutas As Double, ReembolsosEmitidos As Double, ReembolsosPagos As Double, RecCobradasLiqPerioAnt As Double, RecCobradasLiqPerioCorr As Double, RecCobradasLiqTotal As Double, RecebDiferidos As Double, RecPorCobrarFinalPeriodo As Double, LiqPerioFuturos_n1 As Double, LiqPerioFuturos_n2 As Double, LiqPerioFuturos_n3 As Double, LiqPerioFuturos_n4 As Double, LiqPerioFuturos_seguintes As Double, ChaveId As String, Tipo As TipoReceitaDespesa, LinhaPrincipal As Boolean)
      Me.Sigla = Sigla
      Me.ClassifDetalhada = ClassifDetalhada
      Me.Rubrica = Rubrica
      Me.PrevisoesCorrigidas = PrevisoesCorrigidas
      Me.PrevisoesLiquidar = PrevisoesLiquidar
      Me.RecPorCobrarPeriodosAnt = RecPorCobrarPeriodosAnt
      Me.ReceitasLiquidadas = ReceitasLiquidadas
      Me.LiquidacoesAnuladas = LiquidacoesAnuladas
      Me.ReceitasCobradasBrutas = ReceitasCobradasBrutas
      Me.ReembolsosEmitidos = ReembolsosEmitidos
      Me.ReembolsosPagos = ReembolsosPagos
      Me.RecCobradasLiqPerioAnt = RecCobradasLiqPerioAnt
      Me.RecCobradasLiqPerioCorr = RecCobradasLiqPerioCorr
      Me.RecCobradasLiqTotal = RecCobradasLiqTotal
      Me.RecebDiferidos = RecebDiferidos
      Me.RecPorCobrarFinalPeriodo = RecPorCobrarFinalPeriodo
      Me.LiqPerioFuturos_n1 = LiqPerioFuturos_n1
      Me.LiqPerioFuturos_n2 = LiqPerioFuturos_n2
      Me.LiqPerioFuturos_n3 = LiqPerioFuturos_n3
      Me.LiqPerioFuturos_n4 = LiqPerioFuturos_n4
      Me.LiqPerioFuturos_seguintes = LiqPerioFuturos_seguintes
      Me.ChaveId = ChaveId
      Me.Tipo = Tipo
      Me.LinhaPrincipal = LinhaPrincipal
    End Sub

    Public Class FormatacaoClassifDetalhada
      Property Negrito As Boolean
      Property NumeroTabs As Integer
      Property NaoMostrarValores As Boolean

      Public Sub New(Negrito As Boolean, NumTabs As Integer, NaoMostrarValores As Boolean)
        Me.Negrito = Negrito
        Me.NumeroTabs = NumTabs
        Me.NaoMostrarValores = NaoMostrarValores
      End Sub
    End Class

    ''' <summary>
    ''' True when at least one of the eighteen amounts is non-zero. Each amount is compared exactly
    ''' with zero, so a residue such as 0.0000001 counts as a value. Text fields and Formatacao are
    ''' not checked.
    ''' </summary>
    Public Function TemValores() As Boolean
      Return Not (PrevisoesCorrigidas = 0 AndAlso PrevisoesLiquidar = 0 AndAlso RecPorCobrarPeriodosAnt = 0 AndAlso ReceitasLiquidadas = 0 AndAlso LiquidacoesAnuladas = 0 AndAlso ReceitasCobradasBrutas = 0 AndAlso
        ReembolsosEmitidos = 0 AndAlso ReembolsosPagos = 0 AndAlso
        RecCobradasLiqPerioAnt = 0 AndAlso RecCobradasLiqPerioCorr = 0 AndAlso RecCobradasLiqTotal = 0 AndAlso RecebDiferidos = 0 AndAlso
        RecPorCobrarFinalPeriodo = 0 AndAlso LiqPerioFuturos_n1 = 0 AndAlso LiqPerioFuturos_n2 = 0 AndAlso LiqPerioFuturos_n3 = 0 AndAlso
        LiqPerioFuturos_n4 = 0) OrElse LiqPerioFuturos_seguintes <> 0
    End Function

    ''' <summary>
    ''' Not idempotent: each call prepends more spaces, so calling it twice with NumTabs = 1 leaves
    ''' six leading spaces, not three.
    ''' </summary>
    Sub AplicaFormatacaoClassifDetalhada(Negrito As Boolean, NumTabs As Int32, NaoMostrarValores As Boolean)
      Formatacao.Negrito = Negrito
      Formatacao.NumeroTabs = NumTabs
      Formatacao.NaoMostrarValores = NaoMostrarValores
      ' Uses three spaces per tab, so NumTabs = 2 gives six spaces. A negative NumTabs makes
      ' PadLeft throw ArgumentOutOfRangeException.
      Dim TabString As String = "".PadLeft(NumTabs * 3, " "c)
      ClassifDetalhada = TabString & ClassifDetalhada
    End Sub

    ''' <summary>
    ''' Overwrites, never adds to, the eighteen amounts of Linha. Sigla, labels, keys and Formatacao
    ''' are left as they were. An empty ListaDados sums to 0 for every field.
    ''' </summary>
    Public Shared Sub SomaTotaisExecucaoReceita(ByRef Linha As DTOExecucaoOrcamReceita, ListaDados As List(Of DTOExecucaoOrcamReceita))
      ' Each total is summed in list order and then passed through UtilService.Arredonda with 2.
      Linha.PrevisoesCorrigidas = UtilService.Arredonda(ListaDados.Sum(Function(x) x.PrevisoesCorrigidas), 2)
      Linha.PrevisoesLiquidar = UtilService.Arredonda(ListaDados.Sum(Function(x) x.PrevisoesLiquidar), 2)
      Linha.RecPorCobrarPeriodosAnt = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecPorCobrarPeriodosAnt), 2)
      Linha.ReceitasLiquidadas = UtilService.Arredonda(ListaDados.Sum(Function(x) x.ReceitasLiquidadas), 2)
      Linha.LiquidacoesAnuladas = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiquidacoesAnuladas), 2)
      Linha.ReceitasCobradasBrutas = UtilService.Arredonda(ListaDados.Sum(Function(x) x.ReceitasCobradasBrutas), 2)
      Linha.ReembolsosEmitidos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.ReembolsosEmitidos), 2)
      Linha.ReembolsosPagos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.ReembolsosPagos), 2)
      Linha.RecCobradasLiqPerioAnt = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecCobradasLiqPerioAnt), 2)
      Linha.RecCobradasLiqPerioCorr = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecCobradasLiqPerioCorr), 2)
      Linha.RecCobradasLiqTotal = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecCobradasLiqTotal), 2)
      Linha.RecebDiferidos = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecebDiferidos), 2)
      Linha.RecPorCobrarFinalPeriodo = UtilService.Arredonda(ListaDados.Sum(Function(x) x.RecPorCobrarFinalPeriodo), 2)
      Linha.LiqPerioFuturos_n1 = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiqPerioFuturos_n1), 2)
      Linha.LiqPerioFuturos_n2 = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiqPerioFuturos_n2), 2)
      Linha.LiqPerioFuturos_n3 = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiqPerioFuturos_n3), 2)
      Linha.LiqPerioFuturos_n4 = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiqPerioFuturos_n4), 2)
      Linha.LiqPerioFuturos_seguintes = UtilService.Arredonda(ListaDados.Sum(Function(x) x.LiqPerioFuturos_seguintes), 2)
    End Sub

    ''' <summary>
    ''' Secondary rows are selected once before the loop and are never changed by it. Because
    ''' principal rows are excluded from them, the order of principals does not affect any result.
    ''' </summary>
    Public Shared Sub AtualizaTotaisExecucaoReceitaSiglaPrincipais(ByRef ListaDados As List(Of DTOExecucaoOrcamReceita))
      Dim LinhasPricipais As List(Of DTOExecucaoOrcamReceita) = ListaDados.FindAll(Function(x) x.LinhaPrincipal)
      ' The And here evaluates every operand, so a row whose ChaveId is Nothing fails at Length
      ' even when the other tests would reject it.
      Dim LinhasSecundarias As List(Of DTOExecucaoOrcamReceita) = ListaDados.FindAll(Function(x) x.ChaveId.Length > 5 And x.Rubrica = "" And x.LinhaPrincipal = False)
      For Each Linha As DTOExecucaoOrcamReceita In LinhasPricipais
        ' Matching is by prefix: a principal with Sigla "R1" also collects secondaries "R10" and
        ' "R12", and an empty principal Sigla collects every secondary of the same Tipo.
        Dim LinhasSub As List(Of DTOExecucaoOrcamReceita) = LinhasSecundarias.FindAll(Function(x) x.Sigla.StartsWith(Linha.Sigla) And x.Tipo = Linha.Tipo)
        ' A principal with no matching secondaries keeps the amounts it already had instead of
        ' being zeroed.
        If LinhasSub.Count = 0 Then Continue For
        SomaTotaisExecucaoReceita(Linha, LinhasSub)
      Next
    End Sub

  End Class
End Namespace
