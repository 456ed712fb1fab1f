Namespace DALDTOs
    ''' <summary>
    ''' Holds one bank reconciliation row for the audit court's report. Amounts are Double and are
    ''' stored exactly as given. Nothing here derives Valor_Total or Saldo_Contabilistico from the
    ''' other values.
    ''' </summary>
    Public Class DTOTribunalContasRecBancaria
        Private _PK_TribunalContasRecBancaria As Integer
        Private _Nome_Banco As String
        ''' <summary>
        ''' Kept as text, so any leading zeros or spaces in the number survive exactly as passed;
        ''' nothing checks its length or format.
        ''' </summary>
        Private _NIB_Banco As String
        ''' <summary>
        ''' This amount and the Doubles after it use binary floating point, so a figure rebuilt
        ''' elsewhere can differ in the last digits: 0.1 + 0.2 gives 0.30000000000000004, which is
        ''' not equal to 0.3 under =.
        ''' </summary>
        Private _Saldo_Dezembro As Double
        Private _Valor_Cheques As Double
        Private _Valor_Depositos As Double
        Private _Valor_Adicionar As Double
        Private _Valor_Subtrair As Double
        ''' <summary>
        ''' Backs the property spelled Valot_Total; no property named Valor_Total exists, so this
        ''' value can only be reached through that name.
        ''' </summary>
        Private _Valor_Total As Double
        Private _Saldo_Contabilistico As Double
        ''' <summary>
        ''' Free text with no length limit here, and it can be Nothing if the caller passes Nothing.
        ''' </summary>
        Private _Observacoes_Banco As String

#Region "Getters & setters"
        ''' <summary>
        ''' Each accessor in this region reads or writes its own field directly, with no validation,
        ''' conversion or change notification, so a get after a set returns exactly the value that
        ''' was set.
        ''' </summary>
        Public Property PK_TribunalContasRecBancaria() As Integer
            Get
                Return _PK_TribunalContasRecBancaria
            End Get
            Set(ByVal value As Integer)
                ' Zero and negative keys are accepted, and so are duplicates; nothing here checks
                ' that the key matches a stored row.
                _PK_TribunalContasRecBancaria = value
            End Set
        End Property
        Public Property Nome_Banco() As String
            Get
                Return _Nome_Banco
            End Get
            Set(ByVal value As String)
                _Nome_Banco = value
            End Set
        End Property
        Public Property NIB_Banco() As String
            Get
                Return _NIB_Banco
            End Get
            Set(ByVal value As String)
                _NIB_Banco = value
            End Set
        End Property
        ''' <summary>
        ''' Negative balances pass through unchanged, because no setter in this class has a range
        ''' check.
        ''' </summary>
        Public Property Saldo_Dezembro() As Double
            Get
                Return _Saldo_Dezembro
            End Get
            Set(ByVal value As Double)
                _Saldo_Dezembro = value
            End Set
        End Property
        Public Property Valor_Cheques() As Double
            Get
                Return _Valor_Cheques
            End Get
            Set(ByVal value As Double)
                _Valor_Cheques = value
            End Set
        End Property
        Public Property Valor_Depositos() As Double
            Get
                Return _Valor_Depositos
            End Get
            Set(ByVal value As Double)
                _Valor_Depositos = value
            End Set
        End Property
        Public Property Valor_Adicionar() As Double
            Get
                Return _Valor_Adicionar
            End Get
            Set(ByVal value As Double)
                _Valor_Adicionar = value
            End Set
        End Property
        Public Property Valor_Subtrair() As Double
            Get
                Return _Valor_Subtrair
            End Get
            Set(ByVal value As Double)
                _Valor_Subtrair = value
            End Set
        End Property
        ''' <summary>
        ''' The property is spelled Valot_Total while its field is _Valor_Total. Callers, and any
        ''' binding by name, must use the property's spelling.
        ''' </summary>
        Public Property Valot_Total() As Double
            Get
                ' Reads _Valor_Total, which is the field that the constructor's ValorTotal
                ' argument fills.
                Return _Valor_Total
            End Get
            Set(ByVal value As Double)
                _Valor_Total = value
            End Set
        End Property
        Public Property Saldo_Contabilistico() As Double
            Get
                Return _Saldo_Contabilistico
            End Get
            Set(ByVal value As Double)
                _Saldo_Contabilistico = value
            End Set
        End Property

        Public Property Observacoes_Banco() As String
            Get
                Return _Observacoes_Banco
            End Get
            Set(ByVal value As String)
                _Observacoes_Banco = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Takes eleven positional arguments, eight of them Doubles in a row, so swapping two
        ''' amounts still compiles. No argument is checked, and strings passed as Nothing stay
        ''' Nothing.
        ''' </summary>
        Sub New(PKTribunalContasRecBancaria As Integer, NomeBanco As String, NIBBanco As String, SaldoDezembro As Double, ValorCheques As Double, ValorDepositos As Double, ValorAdicionar As Double, ValorSubtrair As Double, ValorTotal As Double, SaldoContabilistico As Double, ObservacoesBanco As String)
            ' VB generates no parameterless constructor once one with parameters is declared, so
            ' every instance is built through this list and code that calls New() with no
            ' arguments cannot create the class.
            Me._PK_TribunalContasRecBancaria = PKTribunalContasRecBancaria
            Me._Nome_Banco = NomeBanco
            Me._NIB_Banco = NIBBanco
            Me._Saldo_Dezembro = SaldoDezembro
            Me._Valor_Cheques = ValorCheques
            Me._Valor_Depositos = ValorDepositos
            Me._Valor_Adicionar = ValorAdicionar
            Me._Valor_Subtrair = ValorSubtrair
            ' The ValorTotal argument is stored here, and callers read it back through
            ' Valot_Total.
            Me._Valor_Total = ValorTotal
            Me._Saldo_Contabilistico = SaldoContabilistico
            ' Fields are filled in the same order as the parameters, so each argument in a call
            ' maps one-to-one onto the property of the same position above.
            Me._Observacoes_Banco = ObservacoesBanco
        End Sub
    End Class
End Namespace
