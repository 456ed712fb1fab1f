Namespace DALDTOs.AberturaEncerramento
''' <summary>
'''  Liquidações
''' </summary>
Public Class Liquidacao
    ''' <summary>
    '''  Chave primária de liquidação
    ''' </summary>
    Private _Pk_EncerramentoLiquidacao As Int32

    ''' <summary>
    '''  Chave primária de liquidação
    ''' </summary>
    ''' <value>pk de liquidação a guardar em _Pk_EncerramentoLiquidacao</value>
    ''' <returns>pk de liquidação de _Pk_EncerramentoLiquidacao</returns>
    Public Property Pk_EncerramentoLiquidacao() As Int32
        Get
            ' Every property in this class passes its field straight through with no checks, so
            ' zero, negative or Nothing values are stored exactly as given.
            Return _Pk_EncerramentoLiquidacao
        End Get
        Set(ByVal Value As Int32)
            _Pk_EncerramentoLiquidacao = Value
        End Set
    End Property

    ''' <summary>
    '''  Chave primária da receita de não comparticipação/anos anteriores relacionado com o encerramento de liquidação
    ''' </summary>
    Private _PkReceitaNC As Int32

    ''' <summary>
    '''  Chave primária da receita de não comparticipação/anos anteriores relacionado com o encerramento de liquidação
    ''' </summary>
    ''' <value>valor de pk de receita de não comparticipação/anos anteriores a guardar em _PkReceitaNC</value>
    ''' <returns>valor de pk de receita de não comparticipação/anos anteriores de _PkReceitaNC</returns>
    Public Property PkReceitaNC() As Int32
        Get
            Return _PkReceitaNC
        End Get
        Set(ByVal Value As Int32)
            _PkReceitaNC = Value
        End Set
    End Property

    ''' <summary>
    '''  campo a data de liquidação
    ''' </summary>
    Private _Data As Date

    ''' <summary>
    '''  campo a data de liquidação
    ''' </summary>
    ''' <value>nova data a guardar em _Data</value>
    ''' <returns>data de _Data</returns>
    Public Property Data() As Date
        Get
            Return _Data
        End Get
        Set(ByVal Value As Date)
            _Data = Value
        End Set
    End Property

    ''' <summary>
    '''  campo com o número de liquidação
    ''' </summary>
    Private _NumLiq As Int32

    ''' <summary>
    '''  campo com o número de liquidação
    ''' </summary>
    ''' <value>novo valor a guardar em _NumLiq</value>
    ''' <returns>valor de _NumLiq</returns>
    Public Property NumLiq() As Int32
        Get
            Return _NumLiq
        End Get
        Set(ByVal Value As Int32)
            _NumLiq = Value
        End Set
    End Property

    ''' <summary>
    '''  Nome do cliente
    ''' </summary>
    Private _Cliente As String

    ''' <summary>
    '''  Nome do cliente
    ''' </summary>
    ''' <value>nome de cliente  a guardar em _Cliente</value>
    ''' <returns>nome de cliente de _Cliente</returns>
    Public Property Cliente() As String
        Get
            Return _Cliente
        End Get
        Set(ByVal Value As String)
            _Cliente = Value
        End Set
    End Property

    ''' <summary>
    '''  Número de FF
    ''' </summary>
    Private _NumFF As String

    ''' <summary>
    '''  Número de FF
    ''' </summary>
    ''' <value>novo número de FF a guardar em _NumFF</value>
    ''' <returns>o número de FF de _NumFF</returns>
    Public Property NumFF() As String
        Get
            Return _NumFF
        End Get
        Set(ByVal Value As String)
            _NumFF = Value
        End Set
    End Property

    ''' <summary>
    '''  Número de rubrica originária
    ''' </summary>
    Private _Rubrica As String

    ''' <summary>
    '''  Número de rubrica originária
    ''' </summary>
    ''' <value>novo valor de rubrica a guardar em _Rubrica</value>
    ''' <returns>valor de rubrica de _Rubrica</returns>
    Public Property Rubrica() As String
        Get
            Return _Rubrica
        End Get
        Set(ByVal Value As String)
            _Rubrica = Value
        End Set
    End Property

    ''' <summary>
    '''  Valor liquidado
    ''' </summary>
    Private _Valor As Double

    ''' <summary>
    '''  Valor liquidado
    ''' </summary>
    ''' <value>valor liquidado a guardar in _Valor</value>
    ''' <returns>Valor liquidado de _Valor</returns>
    Public Property Valor() As Double
        Get
            ' Amounts are held as Double, so they are binary approximations. For example, 0.1 +
            ' 0.2 gives 0.30000000000000004 and not 0.3.
            Return _Valor
        End Get
        Set(ByVal Value As Double)
            _Valor = Value
        End Set
    End Property

    ''' <summary>
    '''  Indica se liquidação está encerrada
    ''' </summary>
    Private _Encerrada As Boolean

    ''' <summary>
    '''  Indica se liquidação está encerrada
    ''' </summary>
    ''' <value>indicação se liquidação está encerrada a guardar in _Encerrada</value>
    ''' <returns>Indicação se liquidação está encerrada de _Encerrada</returns>
    Public Property Encerrada() As Boolean
        Get
            ' Encerrada and EncerradoOpcaoAnular are stored separately. No code here ties them
            ' together, so any combination of the two can be held.
            Return _Encerrada
        End Get
        Set(ByVal Value As Boolean)
            _Encerrada = Value
        End Set
    End Property

    ''' <summary>
    '''  campo com o número de liquidação anual
    ''' </summary>
    Private _NumLiqAnoN1 As Int32

    ''' <summary>
    '''  campo com o número de liquidação anual
    ''' </summary>
    ''' <value>novo valor a guardar em _NumLiqAnoN1</value>
    ''' <returns>valor de _NumLiqAnoN1</returns>
    Public Property NumLiqAnoN1() As Int32
        Get
            ' The AnoN1 fields (number, date and receipt key) are a second set beside NumLiq, Data
            ' and PkReceitaNC. Neither set is derived from the other.
            Return _NumLiqAnoN1
        End Get
        Set(ByVal Value As Int32)
            _NumLiqAnoN1 = Value
        End Set
    End Property

    ''' <summary>
    '''  campo a data de liquidação anual
    ''' </summary>
    Private _DataLiqAnoN1 As Date

    ''' <summary>
    '''  campo a data de liquidação anual
    ''' </summary>
    ''' <value>nova data anual a guardar em _DataLiqAnoN1</value>
    ''' <returns>data anual de _DataLiqAnoN1</returns>
    Public Property DataLiqAnoN1() As Date
        Get
            Return _DataLiqAnoN1
        End Get
        Set(ByVal Value As Date)
            _DataLiqAnoN1 = Value
        End Set
    End Property

    ''' <summary>
    '''  Chave primária da receita de não comparticipação/anos anteriores anual relacionado com o encerramento de liquidação
    ''' </summary>
    Private _PkReceitaNC_AnoN1 As Int32

    ''' <summary>
    '''  Chave primária da receita de não comparticipação/anos anteriores anual relacionado com o encerramento de liquidação
    ''' </summary>
    ''' <value>valor de pk de receita de não comparticipação/anos anteriores a guardar em _PkReceitaNC_AnoN1</value>
    ''' <returns>valor de pk de receita de não comparticipação/anos anteriores de _PkReceitaNC_AnoN1</returns>
    Public Property PkReceitaNC_AnoN1() As Int32
        Get
            Return _PkReceitaNC_AnoN1
        End Get
        Set(ByVal Value As Int32)
            _PkReceitaNC_AnoN1 = Value
        End Set
    End Property

    ''' <summary>
    '''  campo para indicar se pode encerrar liquidação pela opção de anular
    ''' </summary>
    Private _EncerradoOpcaoAnular As Boolean

    ''' <summary>
    '''  campo para indicar se pode encerrar liquidação pela opção de anular "simples"
    ''' </summary>
    ''' <value>valor booleano a guardar em _EncerradoOpcaoAnular</value>
    ''' <returns>valor booleano de _EncerradoOpcaoAnular</returns>
    Public Property EncerradoOpcaoAnular() As Boolean
        Get
            Return _EncerradoOpcaoAnular
        End Get
        Set(ByVal Value As Boolean)
            _EncerradoOpcaoAnular = Value
        End Set
    End Property
    ''' <summary>
    ''' Several neighbouring parameters share a type: Pk_EncerramentoLiquidacao and PkReceitaNC,
    ''' then Cliente, NumFF and Rubrica, then the NumLiq and AnoN1 numbers. Passing them in the
    ''' wrong order still compiles and silently stores the wrong values.
    ''' </summary>
    Public Sub New(Pk_EncerramentoLiquidacao As Int32, PkReceitaNC As Int32, Data As Date, NumLiq As Int32, Cliente As String, NumFF As String, Rubrica As String, Valor As Double, Encerrada As Boolean, NumLiqAnoN1 As Int32, DataLiqAnoN1 As Date, PkReceitaNC_AnoN1 As Int32, EncerradoOpcaoAnular As Boolean)
        ' The base type is Object, so this call sets up no extra state.
        MyBase.New()
        ' Values go in through the properties rather than the fields, so any logic later added to
        ' a setter also runs during construction.
        Me.Pk_EncerramentoLiquidacao = Pk_EncerramentoLiquidacao
        Me.PkReceitaNC = PkReceitaNC
        Me.Data = Data
        Me.NumLiq = NumLiq
        Me.Cliente = Cliente
        Me.NumFF = NumFF
        Me.Rubrica = Rubrica
        Me.Valor = Valor
        Me.Encerrada = Encerrada
        Me.NumLiqAnoN1 = NumLiqAnoN1
        Me.DataLiqAnoN1 = DataLiqAnoN1
        Me.PkReceitaNC_AnoN1 = PkReceitaNC_AnoN1
        Me.EncerradoOpcaoAnular = EncerradoOpcaoAnular
    End Sub
End Class
End Namespace
