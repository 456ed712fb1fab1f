' Defines the data carriers for a funds request: DTORequisicaoFundos holds its own scalar values
' plus one list of DTORequisicaoFundosRubrica and one of DTORequisicaoFundosGuia, while
' DTOReqFundosPagamento is a flatter shape that also carries a DTORequisicaoFundosRubrica list. No
' class computes, validates or cross-checks anything; each constructor copies its arguments into
' fields or auto-properties and the getters return them unchanged. Lists are stored as the
' references passed in, so the code that builds a DTO and the code that later reads it share the
' same list objects. Every class has only a parameterized constructor, so callers must supply
' every value positionally.
Namespace DALDTOs
    ''' <summary>
    ''' Every value is a public auto-property whose own name starts with an underscore, so callers
    ''' read and write _Valor, _Descricao and the rest directly; there are no plain-named wrapper
    ''' properties as in the classes below.
    ''' </summary>
    Public Class DTOReqFundosPagamento
        Public Property _PkRequisicao As Integer
        Public Property _LDtoReqFundosRubrica As List(Of DTORequisicaoFundosRubrica)
        Public Property _RequisicaoDeMaterial As Boolean
        Public Property _NumeroRequisicao As Integer
        Public Property _MesRequisicao As Integer
        ''' <summary>
        ''' _MesExtensoRequisicao is a String separate from the Integer _MesRequisicao; the
        ''' constructor sets each from its own argument and keeps no link between them, so nothing
        ''' stops them from describing different months.
        ''' </summary>
        Public Property _MesExtensoRequisicao As String
        Public Property _Medida As Integer
        Public Property _FonteFinanc As String
        Public Property _Descricao As String
        ''' <summary>
        ''' _Valor is a Double, so amounts built from it are binary floating point and carry that
        ''' type's usual rounding.
        ''' </summary>
        Public Property _Valor As Double

        ''' <summary>
        ''' Takes ten arguments in the same order as the properties are declared, and because it is
        ''' the only constructor every instance needs all ten. The list argument is stored as given,
        ''' so Nothing stays Nothing and later changes to the caller's list show through
        ''' _LDtoReqFundosRubrica.
        ''' </summary>
        Public Sub New(PkRequisicao As Integer, LDtoReqFundosRubrica As List(Of DTORequisicaoFundosRubrica), RequisicaoDeMaterial As Boolean, NumeroRequisicao As Integer, MesRequisicao As Integer, MesExtensoRequisicao As String, Medida As Integer, FonteFinanc As String, Descricao As String, Valor As Double)
            _PkRequisicao = PkRequisicao
            _LDtoReqFundosRubrica = LDtoReqFundosRubrica
            _RequisicaoDeMaterial = RequisicaoDeMaterial
            _NumeroRequisicao = NumeroRequisicao
            _MesRequisicao = MesRequisicao
            _MesExtensoRequisicao = MesExtensoRequisicao
            _Medida = Medida
            _FonteFinanc = FonteFinanc
            _Descricao = Descricao
            _Valor = Valor
        End Sub
    End Class


    ''' <summary>
    ''' Mixes two styles: most values sit in private fields behind plain-named properties, while
    ''' _RequisicaoExportadaIGEFENoMes, _Estorno, _NaoExportarRequisicao, _FKReqOrigemRegularizacao,
    ''' _MedidaRequisicao, _NaoOKParaImpressao and Fk_FonteFinanciamento are auto-properties reached
    ''' directly by those names.
    ''' </summary>
    Public Class DTORequisicaoFundos
        Private _PK_RequisicaoFundos As Integer
        Private _FK_Escola As Integer
        Private _Ano_Requisicao As Integer
        Private _Mes_Requisicao As Integer
        Private _Requisicao_Adicional As Boolean
        Private _Numero_Requisicao As Integer
        Private _Observacoes_Requisicao As String
        ''' <summary>
        ''' Declared without an access modifier, which in a Visual Basic class makes the property
        ''' Public, so it belongs to the public surface like the explicitly public ones.
        ''' </summary>
        Property _RequisicaoExportadaIGEFENoMes As Integer
        ''' <summary>
        ''' The two child lists are held by reference and are never copied or given a default, so
        ''' each is Nothing unless the constructor or a setter supplies a list.
        ''' </summary>
        Private _Requisicao_Rubricas As List(Of DTORequisicaoFundosRubrica)
        Private _Requisicao_Guias As List(Of DTORequisicaoFundosGuia)
        Public Property _Estorno As Boolean
        Public Property _NaoExportarRequisicao As Boolean
        Public Property _FKReqOrigemRegularizacao As Integer
        Public Property _MedidaRequisicao As Integer
        Public Property _NaoOKParaImpressao As Boolean

        ''' <summary>
        ''' Filled from the constructor's last argument, fkFonteFinanciamento.
        ''' </summary>
        Public Property Fk_FonteFinanciamento As Integer

        Public Property PK_RequisicaoFundos As Integer
            Get
                Return _PK_RequisicaoFundos
            End Get
            Set(ByVal value As Integer)
                _PK_RequisicaoFundos = value
            End Set
        End Property
        Public Property FK_Escola As Integer
            Get
                Return _FK_Escola
            End Get
            Set(ByVal value As Integer)
                _FK_Escola = value
            End Set
        End Property
        Public Property Ano_Requisicao As Integer
            Get
                Return _Ano_Requisicao
            End Get
            Set(ByVal value As Integer)
                _Ano_Requisicao = value
            End Set
        End Property
        Public Property Mes_Requisicao As Integer
            Get
                Return _Mes_Requisicao
            End Get
            Set(ByVal value As Integer)
                _Mes_Requisicao = value
            End Set
        End Property
        Public Property Requisicao_Adicional As Boolean
            Get
                Return _Requisicao_Adicional
            End Get
            Set(ByVal value As Boolean)
                _Requisicao_Adicional = value
            End Set
        End Property
        Public Property Numero_Requisicao As Integer
            Get
                Return _Numero_Requisicao
            End Get
            Set(ByVal value As Integer)
                _Numero_Requisicao = value
            End Set
        End Property
        Public Property Observacoes_Requisicao As String
            Get
                Return _Observacoes_Requisicao
            End Get
            Set(ByVal value As String)
                _Observacoes_Requisicao = value
            End Set
        End Property
        ''' <summary>
        ''' The getter returns the stored list object itself, so adding or removing items through it
        ''' changes this DTO's contents directly.
        ''' </summary>
        Public Property Requisicao_Rubricas As List(Of DTORequisicaoFundosRubrica)
            Get
                Return _Requisicao_Rubricas
            End Get
            Set(ByVal value As List(Of DTORequisicaoFundosRubrica))
                _Requisicao_Rubricas = value
            End Set
        End Property
        ''' <summary>
        ''' Same as Requisicao_Rubricas: the returned list is the stored object, not a copy.
        ''' </summary>
        Public Property Requisicao_Guias As List(Of DTORequisicaoFundosGuia)
            Get
                Return _Requisicao_Guias
            End Get
            Set(ByVal value As List(Of DTORequisicaoFundosGuia))
                _Requisicao_Guias = value
            End Set
        End Property
        ''' <summary>
        ''' Sixteen positional arguments; their order here, not the field declaration order, decides
        ''' where each value lands, for example RequisicaoExportadaIGEFENoMes is the eighth argument
        ''' and fkFonteFinanciamento the sixteenth. Swapping two Integer or two Boolean arguments
        ''' still compiles and silently mixes up the values. No argument is checked, so zero
        ''' identifiers, empty strings and Nothing lists are kept as they are.
        ''' </summary>
        Public Sub New(PKRequisicaoFundos As Integer, FKEscola As Integer, AnoRequisicao As Integer, MesRequisicao As Integer, RequisicaoAdicional As Boolean, NumeroRequisicao As Integer, ObservacoesRequisicao As String, RequisicaoExportadaIGEFENoMes As Integer, RequisicaoRubricas As List(Of DTORequisicaoFundosRubrica), RequisicaoGuias As List(Of DTORequisicaoFundosGuia), Estorno As Boolean, NaoExportarRequisicao As Boolean, FKReqOrigemRegularizacao As Integer, MedidaRequisicao As Integer, NaoOKParaImpressao As Boolean, fkFonteFinanciamento As Integer)
            _PK_RequisicaoFundos = PKRequisicaoFundos
            _FK_Escola = FKEscola
            _Ano_Requisicao = AnoRequisicao
            _Mes_Requisicao = MesRequisicao
            _Requisicao_Adicional = RequisicaoAdicional
            _Numero_Requisicao = NumeroRequisicao
            _Observacoes_Requisicao = ObservacoesRequisicao
            _RequisicaoExportadaIGEFENoMes = RequisicaoExportadaIGEFENoMes
            _Requisicao_Rubricas = RequisicaoRubricas
            _Requisicao_Guias = RequisicaoGuias
            _Estorno = Estorno
            _NaoExportarRequisicao = NaoExportarRequisicao
            _FKReqOrigemRegularizacao = FKReqOrigemRegularizacao
            _MedidaRequisicao = MedidaRequisicao
            _NaoOKParaImpressao = NaoOKParaImpressao
            Fk_FonteFinanciamento = fkFonteFinanciamento
        End Sub

        ''' <summary>
        ''' Nested inside DTORequisicaoFundos, so code outside must name it
        ''' DTORequisicaoFundos.DTODocumentoReqFundos; it holds three strings and shares no state
        ''' with any enclosing instance.
        ''' </summary>
        Public Class DTODocumentoReqFundos
            ''' <summary>
            ''' _DocumentoB64 keeps exactly the string it is given; nothing here encodes, decodes or
            ''' checks its content or length.
            ''' </summary>
            Public Property _DocumentoB64 As String
            Public Property _NomeDocumento As String
            Public Property _TipoDocumento As String

            Public Sub New(DocumentoB64 As String, NomeDocumento As String, TipoDocumento As String)
                _DocumentoB64 = DocumentoB64
                _NomeDocumento = NomeDocumento
                _TipoDocumento = TipoDocumento
            End Sub
        End Class
    End Class
    ''' <summary>
    ''' Eight values use private fields behind plain-named properties, and four more,
    ''' _FKGuiaReceita, _GuiaAnosAnteriores_Ano, _TipoGuiaRAP_NRAP and _GuiaDePessoal, are
    ''' auto-properties that are Public because no access modifier is written.
    ''' </summary>
    Public Class DTORequisicaoFundosGuia
        Private _PK_RequisicaoFundosGuia As Integer
        Private _FK_GuiaCompRec As Integer
        Private _FK_GuiaRepSaldos As Integer
        Private _Numero_Guia As String
        Private _FK_FonteFinanciamento As Integer
        Private _Nome_FF As String
        Private _Valor_Guia As Double
        ''' <summary>
        ''' _Data_Pagamento is a String, not a Date, so whatever text the caller passes is returned
        ''' verbatim with no parsing or format check.
        ''' </summary>
        Private _Data_Pagamento As String
        Property _FKGuiaReceita As Integer
        Property _GuiaAnosAnteriores_Ano As Integer
        Property _TipoGuiaRAP_NRAP As String
        Property _GuiaDePessoal As Boolean

        Public Property PK_RequisicaoFundosGuia As Integer
            Get
                Return _PK_RequisicaoFundosGuia
            End Get
            Set(ByVal value As Integer)
                _PK_RequisicaoFundosGuia = value
            End Set
        End Property
        Public Property FK_GuiaCompRec As Integer
            Get
                Return _FK_GuiaCompRec
            End Get
            Set(ByVal value As Integer)
                _FK_GuiaCompRec = value
            End Set
        End Property
        Public Property FK_GuiaRepSaldos As Integer
            Get
                Return _FK_GuiaRepSaldos
            End Get
            Set(ByVal value As Integer)
                _FK_GuiaRepSaldos = value
            End Set
        End Property
        Public Property Numero_Guia As String
            Get
                Return _Numero_Guia
            End Get
            Set(ByVal value As String)
                _Numero_Guia = value
            End Set
        End Property
        Public Property FK_FonteFinanciamento As Integer
            Get
                Return _FK_FonteFinanciamento
            End Get
            Set(ByVal value As Integer)
                _FK_FonteFinanciamento = value
            End Set
        End Property
        Public Property Nome_FF As String
            Get
                Return _Nome_FF
            End Get
            Set(ByVal value As String)
                _Nome_FF = value
            End Set
        End Property
        Public Property Valor_Guia As Double
            Get
                Return _Valor_Guia
            End Get
            Set(ByVal value As Double)
                _Valor_Guia = value
            End Set
        End Property
        Public Property Data_Pagamento As String
            Get
                Return _Data_Pagamento
            End Get
            Set(ByVal value As String)
                _Data_Pagamento = value
            End Set
        End Property
        ''' <summary>
        ''' Twelve positional arguments matched by order, with the last four filling the
        ''' auto-properties. Integers such as FKGuiaCompRec and FKGuiaRepSaldos sit side by side, so
        ''' passing them in the wrong order still compiles.
        ''' </summary>
        Public Sub New(PKRequisicaoFundosGuia As Integer, FKGuiaCompRec As Integer, FKGuiaRepSaldos As Integer, NumeroGuia As String, FKFonteFinanciamento As Integer, NomeFF As String, ValorGuia As Double, DataPagamento As String, FKGuiaReceita As Integer, GuiaAnosAnteriores_Ano As Integer, TipoGuiaRAP_NRAP As String, GuiaDePessoal As Boolean)
            _PK_RequisicaoFundosGuia = PKRequisicaoFundosGuia
            _FK_GuiaCompRec = FKGuiaCompRec
            _FK_GuiaRepSaldos = FKGuiaRepSaldos
            _Numero_Guia = NumeroGuia
            _FK_FonteFinanciamento = FKFonteFinanciamento
            _Nome_FF = NomeFF
            _Valor_Guia = ValorGuia
            _Data_Pagamento = DataPagamento
            _FKGuiaReceita = FKGuiaReceita
            _GuiaAnosAnteriores_Ano = GuiaAnosAnteriores_Ano
            _TipoGuiaRAP_NRAP = TipoGuiaRAP_NRAP
            _GuiaDePessoal = GuiaDePessoal
        End Sub
    End Class
    ''' <summary>
    ''' Seventeen values live in private fields or the _ReceitasNC auto-property, and three more,
    ''' Compromisssos, SaldoComp and FkClassificacao, are auto-properties declared after the
    ''' constructor.
    ''' </summary>
    Public Class DTORequisicaoFundosRubrica


        Private _PK_RequisicaoFundosRubrica As Integer
        Private _FK_Rubrica As Integer
        Private _Nome_Rubrica As String
        Private _Alinea_Rubrica As String
        Private _Sub_Alinea As String
        Private _FK_FonteFinanciamento As Integer
        Private _Nome_FF As String
        Private _FK_Atividade As Integer
        Private _Nome_Atividade As String
        Private _Valor_Rubrica As Double
        ''' <summary>
        ''' Each Double amount is stored independently, and none is derived from the others;
        ''' Saldo_AplicacaoVerbas, for instance, is whatever the caller passed, so keeping any
        ''' arithmetic relation between these amounts is the caller's job.
        ''' </summary>
        Private _Requisitado_Acumulado As Double
        Private _EncLiquidado_Acumulado As Double
        Private _Saldo_AplicacaoVerbas As Double
        Private _Encargos_Liquidar As Double
        Private _Aplicacao_Importancias As Double
        Private _Data_Pagamento As String
        ''' <summary>
        ''' Public by default; it holds the list reference passed to the constructor unchanged, so
        ''' it may be Nothing.
        ''' </summary>
        Property _ReceitasNC As List(Of DTOReceitaNaoCobrada)

        Public Property PK_RequisicaoFundosRubrica As Integer
            Get
                Return _PK_RequisicaoFundosRubrica
            End Get
            Set(ByVal value As Integer)
                _PK_RequisicaoFundosRubrica = value
            End Set
        End Property
        Public Property FK_Rubrica As Integer
            Get
                Return _FK_Rubrica
            End Get
            Set(ByVal value As Integer)
                _FK_Rubrica = value
            End Set
        End Property
        Public Property Nome_Rubrica As String
            Get
                Return _Nome_Rubrica
            End Get
            Set(ByVal value As String)
                _Nome_Rubrica = value
            End Set
        End Property
        Public Property Alinea_Rubrica As String
            Get
                Return _Alinea_Rubrica
            End Get
            Set(ByVal value As String)
                _Alinea_Rubrica = value
            End Set
        End Property
        ''' <summary>
        ''' The explicit Me. changes nothing; these accessors touch _Sub_Alinea just as the others
        ''' touch their own fields.
        ''' </summary>
        Public Property Sub_Alinea As String
            Get
                Return Me._Sub_Alinea
            End Get
            Set(ByVal value As String)
                Me._Sub_Alinea = value
            End Set
        End Property
        Public Property FK_FonteFinanciamento As Integer
            Get
                Return _FK_FonteFinanciamento
            End Get
            Set(ByVal value As Integer)
                _FK_FonteFinanciamento = value
            End Set
        End Property
        Public Property Nome_FF As String
            Get
                Return _Nome_FF
            End Get
            Set(ByVal value As String)
                _Nome_FF = value
            End Set
        End Property
        Public Property FK_Atividade As Integer
            Get
                Return _FK_Atividade
            End Get
            Set(ByVal value As Integer)
                _FK_Atividade = value
            End Set
        End Property
        Public Property Nome_Atividade As String
            Get
                Return _Nome_Atividade
            End Get
            Set(ByVal value As String)
                _Nome_Atividade = value
            End Set
        End Property
        Public Property Valor_Rubrica As Double
            Get
                Return _Valor_Rubrica
            End Get
            Set(ByVal value As Double)
                _Valor_Rubrica = value
            End Set
        End Property
        Public Property Requisitado_Acumulado As Double
            Get
                Return _Requisitado_Acumulado
            End Get
            Set(ByVal value As Double)
                _Requisitado_Acumulado = value
            End Set
        End Property
        Public Property EncLiquidado_Acumulado As Double
            Get
                Return _EncLiquidado_Acumulado
            End Get
            Set(ByVal value As Double)
                _EncLiquidado_Acumulado = value
            End Set
        End Property
        Public Property Saldo_AplicacaoVerbas As Double
            Get
                Return _Saldo_AplicacaoVerbas
            End Get
            Set(ByVal value As Double)
                _Saldo_AplicacaoVerbas = value
            End Set
        End Property
        Public Property Encargos_Liquidar As Double
            Get
                Return _Encargos_Liquidar
            End Get
            Set(ByVal value As Double)
                _Encargos_Liquidar = value
            End Set
        End Property
        Public Property Aplicacao_Importancias As Double
            Get
                Return _Aplicacao_Importancias
            End Get
            Set(ByVal value As Double)
                _Aplicacao_Importancias = value
            End Set
        End Property
        Public Property Data_Pagamento As String
            Get
                Return _Data_Pagamento
            End Get
            Set(ByVal value As String)
                _Data_Pagamento = value
            End Set
        End Property
        ''' <summary>
        ''' Twenty positional arguments: the first seventeen go to the fields in declaration order,
        ''' and the last three fill Compromisssos, SaldoComp and FkClassificacao. The list takes
        ''' compromissos before saldoCompromissos while the body sets SaldoComp first; that
        ''' assignment order has no effect because each setter stands alone.
        ''' </summary>
        Public Sub New(PKRequisicaoFundosRubrica As Integer, FKRubrica As Integer, NomeRubrica As String,
                       AlineaRubrica As String, SubAlinea As String, FKFonteFinanciamento As Integer, NomeFF As String,
                       FKAtividade As Integer, NomeAtividade As String, ValorRubrica As Double, RequisitadoAcumulado As Double,
                       EncLiquidadoAcumulado As Double, SaldoAplicacaoVerbas As Double, EncargosLiquidar As Double,
                       AplicacaoImportancias As Double, DataPagamento As String, ReceitasNC As List(Of DTOReceitaNaoCobrada),
                       compromissos As Double, saldoCompromissos As Double, fkClassificacao As Integer)
            _PK_RequisicaoFundosRubrica = PKRequisicaoFundosRubrica
            _FK_Rubrica = FKRubrica
            _Nome_Rubrica = NomeRubrica
            _Alinea_Rubrica = AlineaRubrica
            _Sub_Alinea = SubAlinea
            _FK_FonteFinanciamento = FKFonteFinanciamento
            _Nome_FF = NomeFF
            _FK_Atividade = FKAtividade
            _Nome_Atividade = NomeAtividade
            _Valor_Rubrica = ValorRubrica
            _Requisitado_Acumulado = RequisitadoAcumulado
            _EncLiquidado_Acumulado = EncLiquidadoAcumulado
            _Saldo_AplicacaoVerbas = SaldoAplicacaoVerbas
            _Encargos_Liquidar = EncargosLiquidar
            _Aplicacao_Importancias = AplicacaoImportancias
            _Data_Pagamento = DataPagamento
            _ReceitasNC = ReceitasNC
            Me.SaldoComp = saldoCompromissos
            Me.Compromisssos = compromissos
            Me.FkClassificacao = fkClassificacao
        End Sub

        ''' <summary>
        ''' Set only from the last three constructor arguments or directly by callers; Compromisssos
        ''' is spelled with three s, and code must use that exact name.
        ''' </summary>
        Public Property Compromisssos As Double
        Public Property SaldoComp As Double
        Public Property FkClassificacao As Integer
    End Class
End Namespace
