' Carries accounting data between layers as plain objects: chart-of-accounts entries,
' responsibility types for account management, and account-management register rows. Each class is
' filled through its constructor, which copies the arguments in parameter order into properties or
' backing fields, so callers must pass values in exactly that order. The classes hold no shared
' state and perform no I/O. DTOContas also compares two account snapshots field by field.
Imports SubSonic.Schema

Namespace DALDTOs

    ''' <summary>
    ''' One chart-of-accounts entry. The members starting with an underscore are public
    ''' auto-properties, not private fields, so any caller can read and overwrite them.
    ''' </summary>
    Public Class DTOContas

        Public Property _PKConta As Integer
        Public Property _CodigoConta As String
        Public Property _DescricaoConta As String
        Public Property _ContaAtiva As Boolean
        Public Property _Deleted As Boolean
        Public Property _Classificacao As String
        Public Property _ClassificacaoAA As String
        Public Property _FonteFinanc As String
        Public Property _Actividade As String
        ''' <summary>
        ''' Stored as a Double and compared with exact equality in ContasIguais, so values computed
        ''' differently, such as 0.1 + 0.2 against 0.3, count as different.
        ''' </summary>
        Public Property _VidaUtil As Double
        Public Property _TipoContaReceitaDespesa As String
        Public Property _RubricaBCL1 As String
        Public Property _RubricaBCL2 As String
        Public Property _RubricaNegativa As Boolean
        Public Property ContaOficialIGEFE As String
        Public Property ContaBaseGerar As Boolean

        Public Sub New(PKConta As Integer, CodigoConta As String, DescricaoConta As String, ContaAtiva As Boolean, _
                        Deleted As Boolean, Classificacao As String, ClassificacaoAA As String, FonteFinanc As String, _
                        Actividade As String, VidaUtil As Double, TipoContaReceitaDespesa As String, RubricaBCL1 As String, _
                        RubricaBCL2 As String, RubricaNegativa As Boolean, contaOficialIGEFE As String, contaBaseGerar As Boolean)
            _PKConta = PKConta
            _CodigoConta = CodigoConta
            _DescricaoConta = DescricaoConta
            _ContaAtiva = ContaAtiva
            _Deleted = Deleted
            _Classificacao = Classificacao
            _ClassificacaoAA = ClassificacaoAA
            _FonteFinanc = FonteFinanc
            _Actividade = Actividade
            _VidaUtil = VidaUtil
            _TipoContaReceitaDespesa = TipoContaReceitaDespesa
            _RubricaBCL1 = RubricaBCL1
            _RubricaBCL2 = RubricaBCL2
            _RubricaNegativa = RubricaNegativa
            ' The Me. prefix is required because VB names are case-insensitive. Without it, the
            ' parameter contaOficialIGEFE would hide the property ContaOficialIGEFE and the
            ' assignment would only write to the parameter; the same applies to the next line.
            Me.ContaOficialIGEFE = contaOficialIGEFE
            Me.ContaBaseGerar = contaBaseGerar
        End Sub

        ''' <summary>
        ''' Returns True only when every property except ContaBaseGerar matches, so two accounts
        ''' that differ only in ContaBaseGerar are reported as equal. The AndAlso chain stops at the
        ''' first mismatch. Strings use the VB = operator, under which Nothing and an empty string
        ''' compare equal. Passing Nothing for conta raises a NullReferenceException on the first
        ''' member access.
        ''' </summary>
        Public Function ContasIguais(conta As DTOContas) As Boolean
            Return _PKConta = conta._PKConta AndAlso _CodigoConta = conta._CodigoConta AndAlso _DescricaoConta = conta._DescricaoConta AndAlso _ContaAtiva = conta._ContaAtiva AndAlso _
                _Deleted = conta._Deleted AndAlso _Classificacao = conta._Classificacao AndAlso _ClassificacaoAA = conta._ClassificacaoAA AndAlso _FonteFinanc = conta._FonteFinanc AndAlso _
                _Actividade = conta._Actividade AndAlso _VidaUtil = conta._VidaUtil AndAlso _TipoContaReceitaDespesa = conta._TipoContaReceitaDespesa AndAlso _RubricaBCL1 = conta._RubricaBCL1 AndAlso _
                _RubricaBCL2 = conta._RubricaBCL2 AndAlso _RubricaNegativa = conta._RubricaNegativa AndAlso ContaOficialIGEFE = conta.ContaOficialIGEFE
        End Function

    End Class

    ''' <summary>
    ''' A responsibility type for account management, identified by key, code and description.
    ''' </summary>
    Public Class DTOContaGerTipoResponsabilidade
        ''' <summary>
        ''' The DF and DO codes are available for callers to compare against Tipo. The constructor
        ''' accepts any string and does not check it against these codes.
        ''' </summary>
        Public Const TipoDemonstracaoFinanceira As String = "DF"
        Public Const TipoDemonstracaoOrcamental As String = "DO"

        Public Sub New(Pk_ContaGerenciaTipoResponsabilidade As Integer, Tipo As String, Descricao As String)
            Me.Pk_ContaGerenciaTipoResponsabilidade = Pk_ContaGerenciaTipoResponsabilidade
            Me.Tipo = Tipo
            Me.Descricao = Descricao
        End Sub

        Public Property Pk_ContaGerenciaTipoResponsabilidade As Integer
        Public Property Tipo As String
        Public Property Descricao As String
    End Class

    ''' <summary>
    ''' One row of the account-management register, holding the prior-year balance, debit, credit
    ''' and balance amounts, plus flags for whether debit and credit may be edited.
    ''' </summary>
    Public Class DTOContGerenciaRegisto

        Public Sub New(PKContaGerenciaRegisto As Integer, TipoRegisto As String, CodigoRegisto As String, DescricaoRegisto As String, SaldoAnoAnterior As Double, ValorDebito As Double, _
                       ValorCredito As Double, ValorSaldo As Double, PodeMexerDebito As Boolean, PodeMexerCredito As Boolean)
            _PK_ContaGerenciaRegisto = PKContaGerenciaRegisto
            _Tipo_Registo = TipoRegisto
            _Codigo_Registo = CodigoRegisto
            _Descricao_Registo = DescricaoRegisto
            _Saldo_AnoAnterior = SaldoAnoAnterior
            _Valor_Debito = ValorDebito
            _Valor_Credito = ValorCredito
            ' The balance is stored exactly as passed. Nothing here derives it from the prior-year
            ' balance, debit and credit, so a caller that changes one of those values must update
            ' Valor_Saldo itself.
            _Valor_Saldo = ValorSaldo
            _PodeMexer_Debito = PodeMexerDebito
            _PodeMexer_Credito = PodeMexerCredito
        End Sub

        ''' <summary>
        ''' These backing fields are assigned directly by the constructor, and the property setters
        ''' below write to them with no checks or conversion.
        ''' </summary>
        Private _PK_ContaGerenciaRegisto As Integer
        Private _Tipo_Registo As String
        Private _Codigo_Registo As String
        Private _Descricao_Registo As String
        Private _Saldo_AnoAnterior As Double
        Private _Valor_Debito As Double
        Private _Valor_Credito As Double
        Private _Valor_Saldo As Double
        Private _PodeMexer_Debito As Boolean
        Private _PodeMexer_Credito As Boolean

        Public Property PK_ContaGerenciaRegisto() As Integer
            Get
                Return _PK_ContaGerenciaRegisto
            End Get
            Set(ByVal value As Integer)
                _PK_ContaGerenciaRegisto = value
            End Set
        End Property

        Public Property Tipo_Registo() As String
            Get
                Return _Tipo_Registo
            End Get
            Set(ByVal value As String)
                _Tipo_Registo = value
            End Set
        End Property

        Public Property Codigo_Registo() As String
            Get
                Return _Codigo_Registo
            End Get
            Set(ByVal value As String)
                _Codigo_Registo = value
            End Set
        End Property

        Public Property Descricao_Registo() As String
            Get
                Return _Descricao_Registo
            End Get
            Set(ByVal value As String)
                _Descricao_Registo = value
            End Set
        End Property

        Public Property Saldo_AnoAnterior() As Double
            Get
                Return _Saldo_AnoAnterior
            End Get
            Set(ByVal value As Double)
                _Saldo_AnoAnterior = value
            End Set
        End Property

        Public Property Valor_Debito() As Double
            Get
                Return _Valor_Debito
            End Get
            Set(ByVal value As Double)
                ' The setter does not consult PodeMexer_Debito, so the edit flag has no effect
                ' unless callers check it before setting the value.
                _Valor_Debito = value
            End Set
        End Property

        Public Property Valor_Credito() As Double
            Get
                Return _Valor_Credito
            End Get
            Set(ByVal value As Double)
                ' Like the debit setter, this one ignores PodeMexer_Credito and always accepts the
                ' new value.
                _Valor_Credito = value
            End Set
        End Property

        Public Property Valor_Saldo() As Double
            Get
                Return _Valor_Saldo
            End Get
            Set(ByVal value As Double)
                _Valor_Saldo = value
            End Set
        End Property

        ''' <summary>
        ''' These flags are stored only. Enforcing them is left to whatever code reads them before
        ''' changing Valor_Debito or Valor_Credito.
        ''' </summary>
        Public Property PodeMexer_Debito() As Boolean
            Get
                Return _PodeMexer_Debito
            End Get
            Set(ByVal value As Boolean)
                _PodeMexer_Debito = value
            End Set
        End Property

        Public Property PodeMexer_Credito() As Boolean
            Get
                Return _PodeMexer_Credito
            End Get
            Set(ByVal value As Boolean)
                _PodeMexer_Credito = value
            End Set
        End Property

    End Class

End Namespace
