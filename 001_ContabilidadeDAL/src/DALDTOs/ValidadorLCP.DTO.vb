' Data carriers for accounting validation results. DTOValidadorContabilidade is the outcome of one
' check: an error type, a description and a flag, plus one list for each kind of detail row. The
' row classes cover general records, monthly balance comparisons, cash columns, charge
' differences, guide balance differences, revenue deliveries and bank movements. The row classes
' only hold values handed to their constructors; differences and recalculated balances are
' computed by callers, not here.
Namespace DALDTOs
Public Class DTOValidadorContabilidade
    Public Property Lista_Guias As List(Of DTOValidadorDifGuiaRepSaldos)
    ''' <summary>
    ''' The constructor does not set this list, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Public Property ListaEntregaReceita As List(Of DTOValidadorDifEntregaReceitas)
    Public Property Tipo_Erro As TipoErroValidacaoContabilidade
    Public Property Descricao_Erro As String
    Public Property Tem_Erro As Boolean
    Public Property Lista_Geral As List(Of DTOValidadorDadosGerais)
    Public Property Lista_Balancete As List(Of DTOValidadorBalanceteFolhaCofre)
    Public Property Lista_Reconciliacao As List(Of DTOMovRecBank)
    Public Property Lista_BalanceteColCaixa As List(Of DTOValidadorBalanceteColunasCaixa)
    Public Property Lista_ValorEncFolhaCofre As List(Of DTOValidadorDifValorEncargosFolhaCofre)

    ''' <summary>
    ''' Lists are stored by reference as given, so later changes made by the caller show up here.
    ''' ListaGuias comes last in the parameter order even though its property is declared first.
    ''' </summary>
    Public Sub New(TipoErro As TipoErroValidacaoContabilidade, DescricaoErro As String, TemErro As Boolean, ListaGeral As List(Of DTOValidadorDadosGerais), ListaBalancete As List(Of DTOValidadorBalanceteFolhaCofre), ListaReconciliacao As List(Of DTOMovRecBank), ListaBalanceteColCaixa As List(Of DTOValidadorBalanceteColunasCaixa), ListaValorEncFolhaCofre As List(Of DTOValidadorDifValorEncargosFolhaCofre), ListaGuias As List(Of DTOValidadorDifGuiaRepSaldos))
        _Tipo_Erro = TipoErro
        _Descricao_Erro = DescricaoErro
        _Tem_Erro = TemErro
        ' Writing to the auto-property backing fields has the same effect as setting the
        ' properties, as the last assignment does.
        _Lista_Geral = ListaGeral
        _Lista_Balancete = ListaBalancete
        _Lista_Reconciliacao = ListaReconciliacao
        _Lista_BalanceteColCaixa = ListaBalanceteColCaixa
        _Lista_ValorEncFolhaCofre = ListaValorEncFolhaCofre
        Lista_Guias = ListaGuias
    End Sub

End Class
''' <summary>
''' Generic detail row that identifies a record by key and adds a description and free-text notes.
''' </summary>
Public Class DTOValidadorDadosGerais

    Public Property PK_Registo As Integer
    Public Property Descricao_Registo As String
    Public Property Outras_Observacoes As String
    ''' <summary>
    ''' Neither constructor sets this, so it is Nothing unless a caller assigns a list.
    ''' </summary>
    Public Property ParamsAdicionais As List(Of Object)

    ''' <summary>
    ''' Leaves every property at its default: zero for the key and Nothing for the strings and the
    ''' list.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(PKRegisto As Integer, DescricaoRegisto As String, OutrasObservacoes As String)
        _PK_Registo = PKRegisto
        _Descricao_Registo = DescricaoRegisto
        _Outras_Observacoes = OutrasObservacoes
    End Sub
End Class
''' <summary>
''' One month's comparison of the balance on the balancete against the folha cofre balance and a
''' recalculated balancete balance, with explanatory text.
''' </summary>
Public Class DTOValidadorBalanceteFolhaCofre
    Public Property Ano_Civil As Integer
    Public Property Numero_Mes As Integer
    Public Property Nome_Mes As String
    Public Property Saldo_Balancete As Double
    Public Property Saldo_FolhaCofre As Double
    Public Property SaldoBalancete_Recalculado As Double
    Public Property Texto_Observacoes As String

    Public Sub New(AnoCivil As Integer, NumeroMes As Integer, NomeMes As String, SaldoBalancete As Double, SaldoFolhaCofre As Double, SaldoBalanceteRecalculado As Double, TextoObservacoes As String)
        _Ano_Civil = AnoCivil
        _Numero_Mes = NumeroMes
        _Nome_Mes = NomeMes
        _Saldo_Balancete = SaldoBalancete
        _Saldo_FolhaCofre = SaldoFolhaCofre
        _SaldoBalancete_Recalculado = SaldoBalanceteRecalculado
        _Texto_Observacoes = TextoObservacoes
    End Sub
End Class
''' <summary>
''' One month's comparison of cash column 3 and column 4 values against the matching balancete
''' columns.
''' </summary>
Public Class DTOValidadorBalanceteColunasCaixa
    Public Property Ano_Civil As Integer
    Public Property Numero_Mes As Integer
    Public Property Nome_Mes As String
    Public Property Valor_Coluna3 As Double
    Public Property Balancete_Coluna3 As Double
    Public Property Valor_Coluna4 As Double
    Public Property Balancete_Coluna4 As Double

    Public Sub New(AnoCivil As Integer, NumeroMes As Integer, NomeMes As String, ValorColuna3 As Double, BalanceteColuna3 As Double, ValorColuna4 As Double, BalanceteColuna4 As Double)
        _Ano_Civil = AnoCivil
        _Numero_Mes = NumeroMes
        _Nome_Mes = NomeMes
        _Valor_Coluna3 = ValorColuna3
        _Balancete_Coluna3 = BalanceteColuna3
        _Valor_Coluna4 = ValorColuna4
        _Balancete_Coluna4 = BalanceteColuna4
    End Sub
End Class
''' <summary>
''' One charge seen from two sides, the RDF entry and the folha cofre entry, each with its column
''' and value. Valor_Diferenca is supplied by the caller rather than derived from the two values.
''' </summary>
Public Class DTOValidadorDifValorEncargosFolhaCofre
    Public Property PK_Encargo As Integer
    Public Property Numero_RDF As Integer
    Public Property FK_Folio As Integer
    Public Property ColunaCaixa_RDF As String
    Public Property Valor_RDF As Double
    Public Property PK_FolhaCofre As Integer
    ''' <summary>
    ''' The date is kept as text, so no date parsing or validation happens here.
    ''' </summary>
    Public Property Data_FolhaCofre As String
    Public Property Numero_FolhaCofre As Integer
    Public Property ColunaCaixa_FolhaCofre As String
    Public Property Valor_FolhaCofre As Double
    Public Property Valor_Diferenca As Double
    Public Property Observacoes_Texto As String

    Public Sub New(PKEncargo As Integer, NumeroRDF As Integer, FKFolio As Integer, ColunaCaixaRDF As String, ValorRDF As Double, PKFolhaCofre As Integer, DataFolhaCofre As String, NumeroFolhaCofre As Integer, ColunaCaixaFolhaCofre As String, ValorFolhaCofre As Double, ValorDiferenca As Double, ObservacoesTexto As String)
        _PK_Encargo = PKEncargo
        _Numero_RDF = NumeroRDF
        _FK_Folio = FKFolio
        _ColunaCaixa_RDF = ColunaCaixaRDF
        _Valor_RDF = ValorRDF
        _PK_FolhaCofre = PKFolhaCofre
        _Data_FolhaCofre = DataFolhaCofre
        _Numero_FolhaCofre = NumeroFolhaCofre
        _ColunaCaixa_FolhaCofre = ColunaCaixaFolhaCofre
        _Valor_FolhaCofre = ValorFolhaCofre
        _Valor_Diferenca = ValorDiferenca
        _Observacoes_Texto = ObservacoesTexto
    End Sub
End Class
''' <summary>
''' Contém todos os valores que foram lançados no termo de abertura e que foram introduzidos com valores abatidas.
''' O objetivo serva para se puder fazer comparação com o que foi lançado inicialmente, manualmente, nas contas patrimoniais na contabilidade e nos lançamenteos gerados na contabilidade 
''' a partir do termo de abertura na parte da DIP
''' </summary>
''' <remarks></remarks>
Public Class DTOValorPorContaTipoAquisicaoAbate
    ''' <summary>
    ''' Defaulting to empty strings means the parameterless constructor yields "" rather than
    ''' Nothing for Conta and Tipo.
    ''' </summary>
    Public Property Conta As String = ""
    Public Property Valor As Double
    Public Property Tipo As String = ""

    Public Sub New()
    End Sub

    Public Sub New(Conta As String, Valor As Double, Tipo As String)
        Me.Conta = Conta
        Me.Valor = Valor
        Me.Tipo = Tipo
    End Sub
End Class
Public Class DTOValorAlterPatrimoniaisPorConta
    ''' <summary>
    ''' Defaults to an empty string, so an instance built with the parameterless constructor has
    ''' Conta "" and Valor 0.
    ''' </summary>
    Public Property Conta As String = ""

    Public Property Valor As Double

    Public Sub New()

    End Sub

    Public Sub New(Conta As String, Valor As Double)
        Me.Conta = Conta
        Me.Valor = Valor
    End Sub
End Class
''' <summary>
''' Per-guide balance comparison: the current balance, a calculated balance and their difference,
''' all supplied by the caller.
''' </summary>
Public Class DTOValidadorDifGuiaRepSaldos
    Public Property NGuias As String
    Public Property FF As String
    Public Property Atividade As Integer
    Public Property SaldoAtual As Double
    Public Property SaldoCalculado As Double
    Public Property DifSaldo As Double
    Public Property Rubrica As String

    ''' <summary>
    ''' The parameter order differs from the declaration order, with Rubrica third and Atividade
    ''' fifth. Positional calls must follow this signature.
    ''' </summary>
    Public Sub New(NGuias As String, FF As String, Rubrica As String, SaldoAtual As Double, Atividade As Integer, SaldoCalculado As Double, DifSaldo As Double)
        Me.NGuias = NGuias
        Me.FF = FF
        Me.Rubrica = Rubrica
        Me.SaldoAtual = SaldoAtual
        Me.Atividade = Atividade
        Me.SaldoCalculado = SaldoCalculado
        Me.DifSaldo = DifSaldo
    End Sub
End Class

''' <summary>
''' Per-funding-source comparison of the initial balance from the balancete against budgeted
''' revenue, with the difference and the guide numbers involved.
''' </summary>
Public Class DTOValidadorDifEntregaReceitas

    Public Property FF As String
    Public Property SIbalancete As Double
    Public Property OrcReceita As Double
    Public Property Diferenca As Double
    Public Property NumGuias As List(Of String)

    Public Sub New(ff As String, siBalancete As Double, orcamentoReceita As Double, diferenca As Double, numGuias As List(Of String))
        Me.FF = ff
        Me.SIbalancete = siBalancete
        Me.OrcReceita = orcamentoReceita
        Me.Diferenca = diferenca
        Me.NumGuias = numGuias
    End Sub

    ''' <summary>
    ''' Returns "" when the list is Nothing or empty; otherwise it joins the entries, so {"12","15"}
    ''' with ", " gives "12, 15".
    ''' </summary>
    Public Function NumGuiasToString(separador As String) As String
        If (Me.NumGuias Is Nothing OrElse Me.NumGuias.Count = 0) Then
            Return ""
        End If

        Return String.Join(separador, Me.NumGuias)
    End Function
End Class
End Namespace
