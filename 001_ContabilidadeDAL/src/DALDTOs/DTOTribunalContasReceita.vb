Namespace DALDTOs
    ''' <summary>
    ''' Holds one revenue line of the execution report. Every amount is stored as passed in,
    ''' including Receita_Total, ReceitaPCobrar_FimAno and Grau_Execucao. This class computes none
    ''' of them and enforces no range, so keeping them consistent is up to whoever builds the
    ''' object.
    ''' </summary>
    Public Class DTOTribunalContasReceita
        ''' <summary>
        ''' The field is named _PK_TribulaContasReceita, but the property that reads it is
        ''' PK_TribunalContasReceita. Renaming one does not rename the other.
        ''' </summary>
        Private _PK_TribulaContasReceita As Integer
        ''' <summary>
        ''' Stored as text, so a classification code keeps any leading zeros or separators and
        ''' compares as a string rather than a number; nothing checks its format.
        ''' </summary>
        Private _Codigo_Classif As String
        Private _Descricao_Classif As String
        ''' <summary>
        ''' Begins the run of Double amounts; because they are binary floating point, a check such
        ''' as Receita_DoAno + Receita_AnosAnteriores = Receita_Total can come out False by a tiny
        ''' fraction even when the figures agree to the cent.
        ''' </summary>
        Private _Previsoes_Corrigidas As Double
        Private _ReceitasPCobrar_InicioAno As Double
        Private _Receitas_Liquidadas As Double
        Private _Liquidacoes_Anuladas As Double
        Private _Receita_DoAno As Double
        Private _Receita_AnosAnteriores As Double
        ''' <summary>
        ''' Held as given; setting Receita_DoAno or Receita_AnosAnteriores later leaves this value
        ''' as it was.
        ''' </summary>
        Private _Receita_Total As Double
        Private _Reembolsos_Emitidos As Double
        Private _Reembolsos_Pagos As Double
        Private _Receita_CobradaLiquidada As Double
        ''' <summary>
        ''' Stays what was passed even if other amounts are changed after construction.
        ''' </summary>
        Private _ReceitaPCobrar_FimAno As Double
        ''' <summary>
        ''' No scale is fixed here: the class neither clamps this value nor divides anything into
        ''' it, so whether 0.85 or 85 is meant depends entirely on the code that fills it.
        ''' </summary>
        Private _Grau_Execucao As Double
        ''' <summary>
        ''' Unlike the other members, this is a public auto-property with no matching accessor in
        ''' the region below, so it is reached directly as _FonteFinanc.
        ''' </summary>
        Public Property _FonteFinanc As String

#Region "gettersAndSetters"
        ''' <summary>
        ''' Exposes _PK_TribulaContasReceita under a different spelling; the getter and setter touch
        ''' only that field.
        ''' </summary>
        Public Property PK_TribunalContasReceita() As Integer
            Get
                Return _PK_TribulaContasReceita
            End Get
            Set(ByVal value As Integer)
                _PK_TribulaContasReceita = value
            End Set
        End Property
        ''' <summary>
        ''' Every accessor in this region reads or writes its own field directly, with no checks,
        ''' conversion or notification, so any Double (including negatives, NaN or infinity) and any
        ''' string (including Nothing) is kept.
        ''' </summary>
        Public Property Codigo_Classif() As String
            Get
                Return _Codigo_Classif
            End Get
            Set(ByVal value As String)
                _Codigo_Classif = value
            End Set
        End Property
        Public Property Descricao_Classif() As String
            Get
                Return _Descricao_Classif
            End Get
            Set(ByVal value As String)
                _Descricao_Classif = value
            End Set
        End Property
        Public Property Previsoes_Corrigidas() As Double
            Get
                Return _Previsoes_Corrigidas
            End Get
            Set(ByVal value As Double)
                _Previsoes_Corrigidas = value
            End Set
        End Property
        Public Property ReceitasPCobrar_InicioAno() As Double
            Get
                Return _ReceitasPCobrar_InicioAno
            End Get
            Set(ByVal value As Double)
                _ReceitasPCobrar_InicioAno = value
            End Set
        End Property
        Public Property Receitas_Liquidadas() As Double
            Get
                Return _Receitas_Liquidadas
            End Get
            Set(ByVal value As Double)
                _Receitas_Liquidadas = value
            End Set
        End Property
        Public Property Liquidacoes_Anuladas() As Double
            Get
                Return _Liquidacoes_Anuladas
            End Get
            Set(ByVal value As Double)
                _Liquidacoes_Anuladas = value
            End Set
        End Property
        Public Property Receita_DoAno() As Double
            Get
                Return _Receita_DoAno
            End Get
            Set(ByVal value As Double)
                _Receita_DoAno = value
            End Set
        End Property
        Public Property Receita_AnosAnteriores() As Double
            Get
                Return _Receita_AnosAnteriores
            End Get
            Set(ByVal value As Double)
                _Receita_AnosAnteriores = value
            End Set
        End Property
        Public Property Receita_Total() As Double
            Get
                Return _Receita_Total
            End Get
            Set(ByVal value As Double)
                _Receita_Total = value
            End Set
        End Property
        Public Property Reembolsos_Emitidos() As Double
            Get
                Return _Reembolsos_Emitidos
            End Get
            Set(ByVal value As Double)
                _Reembolsos_Emitidos = value
            End Set
        End Property
        Public Property Reembolsos_Pagos() As Double
            Get
                Return _Reembolsos_Pagos
            End Get
            Set(ByVal value As Double)
                _Reembolsos_Pagos = value
            End Set
        End Property
        Public Property Receita_CobradaLiquidada() As Double
            Get
                Return _Receita_CobradaLiquidada
            End Get
            Set(ByVal value As Double)
                _Receita_CobradaLiquidada = value
            End Set
        End Property
        Public Property ReceitaPCobrar_FimAno() As Double
            Get
                Return _ReceitaPCobrar_FimAno
            End Get
            Set(ByVal value As Double)
                _ReceitaPCobrar_FimAno = value
            End Set
        End Property
        ''' <summary>
        ''' The setter stores any value, so a rate below zero, or above whatever ceiling the report
        ''' expects, passes through unchanged.
        ''' </summary>
        Public Property Grau_Execucao() As Double
            Get
                Return _Grau_Execucao
            End Get
            Set(ByVal value As Double)
                _Grau_Execucao = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Takes sixteen positional parameters, eleven of them consecutive Doubles. Arguments must
        ''' follow this order exactly, because swapping two amounts compiles and puts each value in
        ''' the wrong column of the report.
        ''' </summary>
        Sub New(PKTribulaContasReceita As Integer, CodigoClassif As String, DescricaoClassif As String, PrevisoesCorrigidas As Double, ReceitasPCobrarInicioAno As Double, ReceitasLiquidadas As Double, LiquidacoesAnuladas As Double, ReceitaDoAno As Double, ReceitaAnosAnteriores As Double, ReceitaTotal As Double, ReembolsosEmitidos As Double, ReembolsosPagos As Double, ReceitaCobradaLiquidada As Double, ReceitaPCobrarFimAno As Double, GrauExecucao As Double, FonteFinanc As String)
            ' The parameter takes the field's spelling, while callers read the value back through
            ' PK_TribunalContasReceita. Equals is not overridden, so two objects built from
            ' identical arguments are still unequal under Equals, which compares references.
            Me._PK_TribulaContasReceita = PKTribulaContasReceita
            Me._Codigo_Classif = CodigoClassif
            Me._Descricao_Classif = DescricaoClassif
            Me._Previsoes_Corrigidas = PrevisoesCorrigidas
            Me._ReceitasPCobrar_InicioAno = ReceitasPCobrarInicioAno
            Me._Receitas_Liquidadas = ReceitasLiquidadas
            Me._Liquidacoes_Anuladas = LiquidacoesAnuladas
            Me._Receita_DoAno = ReceitaDoAno
            Me._Receita_AnosAnteriores = ReceitaAnosAnteriores
            ' Receita_Total comes straight from its argument: if a caller passes 1000 while the
            ' two amounts before it are 700 and 200, the object keeps all three values exactly as
            ' given.
            Me._Receita_Total = ReceitaTotal
            Me._Reembolsos_Emitidos = ReembolsosEmitidos
            Me._Reembolsos_Pagos = ReembolsosPagos
            Me._Receita_CobradaLiquidada = ReceitaCobradaLiquidada
            Me._ReceitaPCobrar_FimAno = ReceitaPCobrarFimAno
            ' Grau_Execucao is the fifteenth argument and the last Double, coming directly before
            ' the FonteFinanc string.
            Me._Grau_Execucao = GrauExecucao
            ' This line goes through the auto-property's setter rather than a private field, which
            ' makes it the only member the constructor fills through a property; like the others,
            ' it can be reassigned from outside at any time.
            Me._FonteFinanc = FonteFinanc
        End Sub
    End Class
End Namespace
