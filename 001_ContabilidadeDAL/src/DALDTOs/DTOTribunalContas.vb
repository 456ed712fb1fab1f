' Gathers one DTOTribunalContas object keyed by PK_TribunalContas and bounded by Data_Inicio and
' Data_Fim. Under that key it holds six lists of child rows: Despesas, Receitas, RecBancaria,
' AberturaEncerr, Recebimento and Pagamento. The child classes shown here,
' DTOTribunalContasAberturaEncerr and DTOTribunalContasDespesas, are flat value holders filled by
' positional constructors. Nothing in these classes computes, validates or cross-checks values:
' totals, differences and ratios arrive precomputed from the caller and are returned unchanged.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
    Public Class DTOTribunalContas

        Private _PK_TribunalContas As Integer
        ''' <summary>
        ''' The dates are kept as String, so no format is enforced here, and any comparison or sort
        ''' on them follows text order rather than calendar order.
        ''' </summary>
        Private _Data_Inicio As String
        Private _Data_Fim As String
        ''' <summary>
        ''' Three lists use explicit backing fields with pass-through properties and three are
        ''' auto-properties; both forms behave the same for callers.
        ''' </summary>
        Private _Tribunal_Despesas As System.Collections.Generic.List(Of DTOTribunalContasDespesas)
        Private _Tribunal_Receitas As System.Collections.Generic.List(Of DTOTribunalContasReceita)
        Private _Tribunal_RecBancaria As System.Collections.Generic.List(Of DTOTribunalContasRecBancaria)
        Public Property Tribunal_AberturaEncerr As System.Collections.Generic.List(Of DTOTribunalContasAberturaEncerr)
        ''' <summary>
        ''' Recebimento and Pagamento share the DTOTribunalContasRecebPagam type, so only the
        ''' property chosen tells them apart, and putting a row in the wrong list still compiles.
        ''' </summary>
        Public Property Tribunal_Recebimento As System.Collections.Generic.List(Of DTOTribunalContasRecebPagam)
        Public Property Tribunal_Pagamento As System.Collections.Generic.List(Of DTOTribunalContasRecebPagam)

        ''' <summary>
        ''' The child rows carry their own keys, and nothing here links them to this value.
        ''' </summary>
        Public Property PK_TribunalContas() As Integer
            Get
                Return Me._PK_TribunalContas
            End Get
            Set(value As Integer)
                Me._PK_TribunalContas = value
            End Set
        End Property
        Public Property Data_Inicio() As String
            Get
                Return Me._Data_Inicio
            End Get
            Set(value As String)
                Me._Data_Inicio = value
            End Set
        End Property
        ''' <summary>
        ''' Nothing checks that Data_Fim falls on or after Data_Inicio.
        ''' </summary>
        Public Property Data_Fim() As String
            Get
                Return Me._Data_Fim
            End Get
            Set(value As String)
                Me._Data_Fim = value
            End Set
        End Property
        Public Property Tribunal_Despesas() As System.Collections.Generic.List(Of DTOTribunalContasDespesas)
            Get
                Return Me._Tribunal_Despesas
            End Get
            Set(value As System.Collections.Generic.List(Of DTOTribunalContasDespesas))
                Me._Tribunal_Despesas = value
            End Set
        End Property
        Public Property Tribunal_Receitas() As System.Collections.Generic.List(Of DTOTribunalContasReceita)
            Get
                Return Me._Tribunal_Receitas
            End Get
            Set(value As System.Collections.Generic.List(Of DTOTribunalContasReceita))
                Me._Tribunal_Receitas = value
            End Set
        End Property
        Public Property Tribunal_RecBancaria() As System.Collections.Generic.List(Of DTOTribunalContasRecBancaria)
            Get
                Return Me._Tribunal_RecBancaria
            End Get
            Set(value As System.Collections.Generic.List(Of DTOTribunalContasRecBancaria))
                Me._Tribunal_RecBancaria = value
            End Set
        End Property

        ''' <summary>
        ''' Each list reference is stored as passed, without copying, so items the caller later adds
        ''' or removes show through here. Nothing is accepted and kept, so readers must check for it
        ''' before iterating.
        ''' </summary>
        Public Sub New(PKTribunalContas As Integer, DataInicio As String, DataFim As String, TribunalDespesas As System.Collections.Generic.List(Of DTOTribunalContasDespesas), TribunalReceitas As System.Collections.Generic.List(Of DTOTribunalContasReceita), TribunalRecBancaria As System.Collections.Generic.List(Of DTOTribunalContasRecBancaria), TribunalAberturaEncerr As System.Collections.Generic.List(Of DTOTribunalContasAberturaEncerr), TribunalRecebimento As System.Collections.Generic.List(Of DTOTribunalContasRecebPagam), TribunalPagamento As System.Collections.Generic.List(Of DTOTribunalContasRecebPagam))
            Me._PK_TribunalContas = PKTribunalContas
            Me._Data_Inicio = DataInicio
            Me._Data_Fim = DataFim
            Me._Tribunal_Despesas = TribunalDespesas
            Me._Tribunal_Receitas = TribunalReceitas
            Me._Tribunal_RecBancaria = TribunalRecBancaria
            Me.Tribunal_AberturaEncerr = TribunalAberturaEncerr
            Me.Tribunal_Recebimento = TribunalRecebimento
            Me.Tribunal_Pagamento = TribunalPagamento
        End Sub

    End Class

    ''' <summary>
    ''' Holds paired Abertura and Encerramento figures, each side with a NomeBanco, a NIBBanco
    ''' string, and Deposito and Cofre values as Double.
    ''' </summary>
    Public Class DTOTribunalContasAberturaEncerr

        ''' <summary>
        ''' These are public auto-properties whose names begin with an underscore, and the
        ''' underscore is part of the public name, so callers write obj._AberturaCofre.
        ''' </summary>
        Public Property _PKTribunalContasAberturaEncerr As Integer
        Public Property _AberturaNomeBanco As String
        Public Property _AberturaNIBBanco As String
        Public Property _AberturaDeposito As Double
        Public Property _AberturaCofre As Double
        Public Property _EncerramentoNomeBanco As String
        Public Property _EncerramentoNIBBanco As String
        Public Property _EncerramentoDeposito As Double
        Public Property _EncerramentoCofre As Double

        ''' <summary>
        ''' Parameter names drop the leading underscore. After the key come the four Abertura
        ''' values, then the four Encerramento values. Each half repeats two Strings and two
        ''' Doubles, so swapped arguments compile unnoticed.
        ''' </summary>
        Sub New(PKTribunalContasAberturaEncerr As Integer, AberturaNomeBanco As String, AberturaNIBBanco As String, AberturaDeposito As Double, AberturaCofre As Double, EncerramentoNomeBanco As String, EncerramentoNIBBanco As String, EncerramentoDeposito As Double, EncerramentoCofre As Double)
            Me._PKTribunalContasAberturaEncerr = PKTribunalContasAberturaEncerr
            Me._AberturaNomeBanco = AberturaNomeBanco
            Me._AberturaNIBBanco = AberturaNIBBanco
            Me._AberturaDeposito = AberturaDeposito
            Me._AberturaCofre = AberturaCofre
            Me._EncerramentoNomeBanco = EncerramentoNomeBanco
            Me._EncerramentoNIBBanco = EncerramentoNIBBanco
            Me._EncerramentoDeposito = EncerramentoDeposito
            Me._EncerramentoCofre = EncerramentoCofre
        End Sub

    End Class

    ''' <summary>
    ''' One Despesas line: a key, a Classificacao code and description, ten Double values and an
    ''' _FonteFinanc text.
    ''' </summary>
    Public Class DTOTribunalContasDespesas

        Private _PK_TribunalContasDespesa As Integer
        Private _Classificacao_Codigo As String
        Private _Classificacao_Descricao As String
        Private _Dotacoes_Corrigidas As Double
        Private _Cativos_Congelados As Double
        Private _Compromissos_Assumidos As Double
        Private _Despesas_Ano As Double
        Private _Despesas_AnosAnteriores As Double
        ''' <summary>
        ''' Despesas_Total is stored as given and is not derived from Despesas_Ano and
        ''' Despesas_AnosAnteriores; passing 100, 20 and 150 keeps 150.
        ''' </summary>
        Private _Despesas_Total As Double
        ''' <summary>
        ''' The three Diferencas values are likewise taken from the caller, and nothing here checks
        ''' them against Dotacoes_Corrigidas, Compromissos_Assumidos or the Despesas amounts.
        ''' </summary>
        Private _Diferencas_Dotacoes As Double
        Private _Diferencas_Saldo As Double
        Private _Diferencas_Compromissos As Double
        ''' <summary>
        ''' Grau_Execucao is a stored Double with no range check and no computation, so its scale
        ''' depends on what the caller passed.
        ''' </summary>
        Private _Grau_Execucao As Double
        ''' <summary>
        ''' Declared without an access modifier, which makes a property in a class Public. Unlike
        ''' the thirteen private fields above, it has no explicit getter and setter, and the
        ''' constructor assigns it last.
        ''' </summary>
        Property _FonteFinanc As String

        ''' <summary>
        ''' Like the other properties here, this is a straight read and write of its private field
        ''' with no side effects.
        ''' </summary>
        Public Property PK_TribunalContasDespesa() As Integer
            Get
                Return Me._PK_TribunalContasDespesa
            End Get
            Set(value As Integer)
                Me._PK_TribunalContasDespesa = value
            End Set
        End Property
        Public Property Classificacao_Codigo() As String
            Get
                Return Me._Classificacao_Codigo
            End Get
            Set(value As String)
                Me._Classificacao_Codigo = value
            End Set
        End Property
        Public Property Classificacao_Descricao() As String
            Get
                Return Me._Classificacao_Descricao
            End Get
            Set(value As String)
                Me._Classificacao_Descricao = value
            End Set
        End Property
        Public Property Dotacoes_Corrigidas() As Double
            Get
                Return Me._Dotacoes_Corrigidas
            End Get
            Set(value As Double)
                Me._Dotacoes_Corrigidas = value
            End Set
        End Property
        Public Property Cativos_Congelados() As Double
            Get
                Return Me._Cativos_Congelados
            End Get
            Set(value As Double)
                Me._Cativos_Congelados = value
            End Set
        End Property
        Public Property Compromissos_Assumidos() As Double
            Get
                Return Me._Compromissos_Assumidos
            End Get
            Set(value As Double)
                Me._Compromissos_Assumidos = value
            End Set
        End Property
        Public Property Despesas_Ano() As Double
            Get
                Return Me._Despesas_Ano
            End Get
            Set(value As Double)
                Me._Despesas_Ano = value
            End Set
        End Property
        Public Property Despesas_AnosAnteriores() As Double
            Get
                Return Me._Despesas_AnosAnteriores
            End Get
            Set(value As Double)
                Me._Despesas_AnosAnteriores = value
            End Set
        End Property
        Public Property Despesas_Total() As Double
            Get
                Return Me._Despesas_Total
            End Get
            Set(value As Double)
                Me._Despesas_Total = value
            End Set
        End Property
        Public Property Diferencas_Dotacoes() As Double
            Get
                Return Me._Diferencas_Dotacoes
            End Get
            Set(value As Double)
                Me._Diferencas_Dotacoes = value
            End Set
        End Property
        Public Property Diferencas_Saldo() As Double
            Get
                Return Me._Diferencas_Saldo
            End Get
            Set(value As Double)
                Me._Diferencas_Saldo = value
            End Set
        End Property
        Public Property Diferencas_Compromissos() As Double
            Get
                Return Me._Diferencas_Compromissos
            End Get
            Set(value As Double)
                Me._Diferencas_Compromissos = value
            End Set
        End Property
        Public Property Grau_Execucao() As Double
            Get
                Return Me._Grau_Execucao
            End Get
            Set(value As Double)
                Me._Grau_Execucao = value
            End Set
        End Property

        ''' <summary>
        ''' Takes fourteen positional arguments: the key, the code and description, the ten Doubles
        ''' in field order, and FonteFinanc last. Swapping two Doubles compiles and silently moves a
        ''' value into another column.
        ''' </summary>
        Public Sub New(PKTribunalContasDespesa As Integer, ClassificacaoCodigo As String, ClassificacaoDescricao As String, DotacoesCorrigidas As Double, CativosCongelados As Double, CompromissosAssumidos As Double, DespesasAno As Double, DespesasAnosAnteriores As Double, DespesasTotal As Double, DiferencasDotacoes As Double, DiferencasSaldo As Double, DiferencasCompromissos As Double, GrauExecucao As Double, FonteFinanc As String)
            Me._PK_TribunalContasDespesa = PKTribunalContasDespesa
            Me._Classificacao_Codigo = ClassificacaoCodigo
            Me._Classificacao_Descricao = ClassificacaoDescricao
            Me._Dotacoes_Corrigidas = DotacoesCorrigidas
            Me._Cativos_Congelados = CativosCongelados
            Me._Compromissos_Assumidos = CompromissosAssumidos
            Me._Despesas_Ano = DespesasAno
            Me._Despesas_AnosAnteriores = DespesasAnosAnteriores
            Me._Despesas_Total = DespesasTotal
            Me._Diferencas_Dotacoes = DiferencasDotacoes
            Me._Diferencas_Saldo = DiferencasSaldo
            Me._Diferencas_Compromissos = DiferencasCompromissos
            Me._Grau_Execucao = GrauExecucao
            Me._FonteFinanc = FonteFinanc
        End Sub

    End Class

End Namespace
