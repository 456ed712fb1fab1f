Namespace DAL
Public Structure TipoEncerramentoAbertura
    Public Property Codigo As String
    Public Property Descricao As String
    Public Property ID As Integer


    ''' <summary>
    ''' IDs run from 1 to 14 in declaration order, and each Codigo is the same as its field name.
    ''' </summary>
    Public Shared CABIMENTOENCERR As New TipoEncerramentoAbertura("CABIMENTOENCERR", "Lancamento de Relação Necessidades - Encerramento", 1)
    Public Shared CONTASSALDAM As New TipoEncerramentoAbertura("CONTASSALDAM", "Contas que saldam entre si", 2)
    Public Shared COMPROMENCERRAMENTO As New TipoEncerramentoAbertura("COMPROMENCERRAMENTO", "Encerramento de compromisso", 3)
    Public Shared COMPROMABERTURA As New TipoEncerramentoAbertura("COMPROMABERTURA", "Abertura de compromisso", 4)
    Public Shared LIQUIDACAOENCERRAMENTO As New TipoEncerramentoAbertura("LIQUIDACAOENCERRAMENTO", "Encerramento de liquidação", 5)
    Public Shared LIQUIDACAOABERTURA As New TipoEncerramentoAbertura("LIQUIDACAOABERTURA", "Abertura de liquidação", 6)
    Public Shared ORCAMENTOENCERRAMENTO As New TipoEncerramentoAbertura("ORCAMENTOENCERRAMENTO", "Encerramento de orçamento", 7)
    Public Shared DESORCAMENTALENCERRAMENTO As New TipoEncerramentoAbertura("DESORCAMENTALENCERRAMENTO", "Encerramento de apuramento de desempenho orçamental", 8)
    Public Shared TRANSFRESULLIQUIDENCERRAMENTO As New TipoEncerramentoAbertura("TRANSFRESULLIQUIDENCERRAMENTO", "Transferência Resultado Líquido do Exercício a Resultados Transitados", 9)
    Public Shared APRESULTADOSENCERRAMENTO As New TipoEncerramentoAbertura("APRESULTADOSENCERRAMENTO", "Apuramento de resultados", 10)
    Public Shared OPERTESOURARIA As New TipoEncerramentoAbertura("OPERTESOURARIA", "Operações de tesouraria", 11)
    Public Shared DESPESAPERIODOFUTURO As New TipoEncerramentoAbertura("DESPESAPERIODOFUTURO", "Despesas periodos futuros", 12)
    Public Shared RECEITASPERIODOFUTURO As New TipoEncerramentoAbertura("RECEITASPERIODOFUTURO", "Receitas periodos futuros", 13)
    Public Shared REEMBOLSOSRESTITUICOES As New TipoEncerramentoAbertura("REEMBOLSOSRESTITUICOES", "Reembolsos e restituições", 14)

    Public Shared ReadOnly Todos() As TipoEncerramentoAbertura = {CABIMENTOENCERR, CONTASSALDAM, COMPROMENCERRAMENTO, COMPROMABERTURA, LIQUIDACAOENCERRAMENTO, LIQUIDACAOABERTURA, ORCAMENTOENCERRAMENTO, DESORCAMENTALENCERRAMENTO, TRANSFRESULLIQUIDENCERRAMENTO, APRESULTADOSENCERRAMENTO, OPERTESOURARIA, DESPESAPERIODOFUTURO, RECEITASPERIODOFUTURO, REEMBOLSOSRESTITUICOES}

    Public Shared Function Details(Codigo As String) As TipoEncerramentoAbertura
        ' LINQ First throws InvalidOperationException when no entry matches. For example,
        ' "OPERTESOURARIA" returns the entry with ID 11.
        Return Todos.First(Function(x) x.Codigo = Codigo)
    End Function
    ''' <summary>
    ''' Private, so the only entries with data are the fourteen declared above.
    ''' </summary>
    Private Sub New(Codigo As String, Descricao As String, ordem As Integer)
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        Me.ID = ordem
    End Sub
End Structure
End Namespace
