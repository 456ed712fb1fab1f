' Stands in for the investment property (PI) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadePI

        <System.Xml.Serialization.XmlEnumAttribute("0")>
        Item0
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaAgregadoraPI

        <System.Xml.Serialization.XmlEnumAttribute("0")>
        Item0
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class PI

        Private CabecalhoField As PICabecalho

        Private ModeloCustoField As PIModeloCusto

        Private ModeloJustoValorField As PIModeloJustoValor

        Public Property Cabecalho() As PICabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        Public Property ModeloCusto() As PIModeloCusto
            Get
                Return Me.ModeloCustoField
            End Get
            Set
                Me.ModeloCustoField = Value
            End Set
        End Property

        Public Property ModeloJustoValor() As PIModeloJustoValor
            Get
                Return Me.ModeloJustoValorField
            End Get
            Set
                Me.ModeloJustoValorField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PICabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadePI

        Private PeriodoField As String

        Private PlanoContasLocalField As String

        Public Property Ano() As String
            Get
                Return Me.AnoField
            End Get
            Set
                Me.AnoField = Value
            End Set
        End Property

        Public Property Data() As String
            Get
                Return Me.DataField
            End Get
            Set
                Me.DataField = Value
            End Set
        End Property

        Public Property Entidade() As String
            Get
                Return Me.EntidadeField
            End Get
            Set
                Me.EntidadeField = Value
            End Set
        End Property

        Public Property Periodicidade() As PeriodicidadePI
            Get
                Return Me.PeriodicidadeField
            End Get
            Set
                Me.PeriodicidadeField = Value
            End Set
        End Property

        Public Property Periodo() As String
            Get
                Return Me.PeriodoField
            End Get
            Set
                Me.PeriodoField = Value
            End Set
        End Property

        Public Property PlanoContasLocal() As String
            Get
                Return Me.PlanoContasLocalField
            End Get
            Set
                Me.PlanoContasLocalField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCusto

        Private PropriedadesInvestimentoField As PIModeloCustoPropriedadesInvestimento

        Private PropriedadesInvestimentoDesagregacaoAdicoesField As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoes

        Private PropriedadesInvestimentoDesagregacaoDiminuicoesField As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoes

        Public Property PropriedadesInvestimento() As PIModeloCustoPropriedadesInvestimento
            Get
                Return Me.PropriedadesInvestimentoField
            End Get
            Set
                Me.PropriedadesInvestimentoField = Value
            End Set
        End Property

        Public Property PropriedadesInvestimentoDesagregacaoAdicoes() As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoes
            Get
                Return Me.PropriedadesInvestimentoDesagregacaoAdicoesField
            End Get
            Set
                Me.PropriedadesInvestimentoDesagregacaoAdicoesField = Value
            End Set
        End Property

        Public Property PropriedadesInvestimentoDesagregacaoDiminuicoes() As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoes
            Get
                Return Me.PropriedadesInvestimentoDesagregacaoDiminuicoesField
            End Get
            Set
                Me.PropriedadesInvestimentoDesagregacaoDiminuicoesField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimento

        Private RegistosField As PIModeloCustoPropriedadesInvestimentoRegisto()

        Private ResumoField As PIModeloCustoPropriedadesInvestimentoResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloCustoPropriedadesInvestimentoRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloCustoPropriedadesInvestimentoResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalQuantiaEscrituradaInicialField As String

        Private TotalAdicoesField As String

        Private TotalDiminuicoesField As String

        Private TotalDepreciacoesPeriodoField As String

        Private TotalPerdasImparidadeField As String

        Private TotalReversoesPerdasImparidadeField As String

        Private TotalDiferencasCambiaisField As String

        Private TotalTransferenciasInternasEntidadeField As String

        Private TotalQuantiaEscrituradaFinalField As String

        Private TotalRendimentosPeriodoRendasField As String

        Private TotalRendimentosPeriodoOutrosField As String

        Private TotalGastosPeriodoField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalQuantiaEscrituradaInicial() As String
            Get
                Return Me.TotalQuantiaEscrituradaInicialField
            End Get
            Set
                Me.TotalQuantiaEscrituradaInicialField = Value
            End Set
        End Property

        Public Property TotalAdicoes() As String
            Get
                Return Me.TotalAdicoesField
            End Get
            Set
                Me.TotalAdicoesField = Value
            End Set
        End Property

        Public Property TotalDiminuicoes() As String
            Get
                Return Me.TotalDiminuicoesField
            End Get
            Set
                Me.TotalDiminuicoesField = Value
            End Set
        End Property

        Public Property TotalDepreciacoesPeriodo() As String
            Get
                Return Me.TotalDepreciacoesPeriodoField
            End Get
            Set
                Me.TotalDepreciacoesPeriodoField = Value
            End Set
        End Property

        Public Property TotalPerdasImparidade() As String
            Get
                Return Me.TotalPerdasImparidadeField
            End Get
            Set
                Me.TotalPerdasImparidadeField = Value
            End Set
        End Property

        Public Property TotalReversoesPerdasImparidade() As String
            Get
                Return Me.TotalReversoesPerdasImparidadeField
            End Get
            Set
                Me.TotalReversoesPerdasImparidadeField = Value
            End Set
        End Property

        Public Property TotalDiferencasCambiais() As String
            Get
                Return Me.TotalDiferencasCambiaisField
            End Get
            Set
                Me.TotalDiferencasCambiaisField = Value
            End Set
        End Property

        Public Property TotalTransferenciasInternasEntidade() As String
            Get
                Return Me.TotalTransferenciasInternasEntidadeField
            End Get
            Set
                Me.TotalTransferenciasInternasEntidadeField = Value
            End Set
        End Property

        Public Property TotalQuantiaEscrituradaFinal() As String
            Get
                Return Me.TotalQuantiaEscrituradaFinalField
            End Get
            Set
                Me.TotalQuantiaEscrituradaFinalField = Value
            End Set
        End Property

        Public Property TotalRendimentosPeriodoRendas() As String
            Get
                Return Me.TotalRendimentosPeriodoRendasField
            End Get
            Set
                Me.TotalRendimentosPeriodoRendasField = Value
            End Set
        End Property

        Public Property TotalRendimentosPeriodoOutros() As String
            Get
                Return Me.TotalRendimentosPeriodoOutrosField
            End Get
            Set
                Me.TotalRendimentosPeriodoOutrosField = Value
            End Set
        End Property

        Public Property TotalGastosPeriodo() As String
            Get
                Return Me.TotalGastosPeriodoField
            End Get
            Set
                Me.TotalGastosPeriodoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoes

        Private RegistosField As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesRegisto()

        Private ResumoField As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoAdicoesResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalCessaoField As String

        Private TotalCompraField As String

        Private TotalDacaoPagamentoField As String

        Private TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField As String

        Private TotalFusaoCisaoReestruturacaoField As String

        Private TotalInternasField As String

        Private TotalLocacaoFinanceiraField As String

        Private TotalOutrasField As String

        Private TotalTransferenciaTrocaField As String

        Private TotalGeralField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalCessao() As String
            Get
                Return Me.TotalCessaoField
            End Get
            Set
                Me.TotalCessaoField = Value
            End Set
        End Property

        Public Property TotalCompra() As String
            Get
                Return Me.TotalCompraField
            End Get
            Set
                Me.TotalCompraField = Value
            End Set
        End Property

        Public Property TotalDacaoPagamento() As String
            Get
                Return Me.TotalDacaoPagamentoField
            End Get
            Set
                Me.TotalDacaoPagamentoField = Value
            End Set
        End Property

        Public Property TotalDoacaoHerancaLegadoOuPerdidoFavorEstado() As String
            Get
                Return Me.TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField
            End Get
            Set
                Me.TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField = Value
            End Set
        End Property

        Public Property TotalFusaoCisaoReestruturacao() As String
            Get
                Return Me.TotalFusaoCisaoReestruturacaoField
            End Get
            Set
                Me.TotalFusaoCisaoReestruturacaoField = Value
            End Set
        End Property

        Public Property TotalInternas() As String
            Get
                Return Me.TotalInternasField
            End Get
            Set
                Me.TotalInternasField = Value
            End Set
        End Property

        Public Property TotalLocacaoFinanceira() As String
            Get
                Return Me.TotalLocacaoFinanceiraField
            End Get
            Set
                Me.TotalLocacaoFinanceiraField = Value
            End Set
        End Property

        Public Property TotalOutras() As String
            Get
                Return Me.TotalOutrasField
            End Get
            Set
                Me.TotalOutrasField = Value
            End Set
        End Property

        Public Property TotalTransferenciaTroca() As String
            Get
                Return Me.TotalTransferenciaTrocaField
            End Get
            Set
                Me.TotalTransferenciaTrocaField = Value
            End Set
        End Property

        Public Property TotalGeral() As String
            Get
                Return Me.TotalGeralField
            End Get
            Set
                Me.TotalGeralField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoes

        Private RegistosField As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto()

        Private ResumoField As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloCustoPropriedadesInvestimentoDesagregacaoDiminuicoesResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalAlienacaoTituloOnerosoField As String

        Private TotalFusaoCisaoReestruturacaoField As String

        Private TotalOutrasField As String

        Private TotalTransferenciaTrocaField As String

        Private TotalGeralField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalAlienacaoTituloOneroso() As String
            Get
                Return Me.TotalAlienacaoTituloOnerosoField
            End Get
            Set
                Me.TotalAlienacaoTituloOnerosoField = Value
            End Set
        End Property

        Public Property TotalFusaoCisaoReestruturacao() As String
            Get
                Return Me.TotalFusaoCisaoReestruturacaoField
            End Get
            Set
                Me.TotalFusaoCisaoReestruturacaoField = Value
            End Set
        End Property

        Public Property TotalOutras() As String
            Get
                Return Me.TotalOutrasField
            End Get
            Set
                Me.TotalOutrasField = Value
            End Set
        End Property

        Public Property TotalTransferenciaTroca() As String
            Get
                Return Me.TotalTransferenciaTrocaField
            End Get
            Set
                Me.TotalTransferenciaTrocaField = Value
            End Set
        End Property

        Public Property TotalGeral() As String
            Get
                Return Me.TotalGeralField
            End Get
            Set
                Me.TotalGeralField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValor

        Private PropriedadesInvestimentoField As PIModeloJustoValorPropriedadesInvestimento

        Private PropriedadesInvestimentoDesagregacaoAdicoesField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoes

        Private PropriedadesInvestimentoDesagregacaoDiminuicoesField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoes

        Public Property PropriedadesInvestimento() As PIModeloJustoValorPropriedadesInvestimento
            Get
                Return Me.PropriedadesInvestimentoField
            End Get
            Set
                Me.PropriedadesInvestimentoField = Value
            End Set
        End Property

        Public Property PropriedadesInvestimentoDesagregacaoAdicoes() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoes
            Get
                Return Me.PropriedadesInvestimentoDesagregacaoAdicoesField
            End Get
            Set
                Me.PropriedadesInvestimentoDesagregacaoAdicoesField = Value
            End Set
        End Property

        Public Property PropriedadesInvestimentoDesagregacaoDiminuicoes() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoes
            Get
                Return Me.PropriedadesInvestimentoDesagregacaoDiminuicoesField
            End Get
            Set
                Me.PropriedadesInvestimentoDesagregacaoDiminuicoesField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimento

        Private RegistosField As PIModeloJustoValorPropriedadesInvestimentoRegisto()

        Private ResumoField As PIModeloJustoValorPropriedadesInvestimentoResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloJustoValorPropriedadesInvestimentoRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloJustoValorPropriedadesInvestimentoResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalQuantiaEscrituradaInicialField As String

        Private TotalAdicoesField As String

        Private TotalDiminuicoesField As String

        Private TotalGanhosJustoValorField As String

        Private TotalPerdasJustoValorField As String

        Private TotalDiferencasCambiaisField As String

        Private TotalTransferenciasInternasEntidadeField As String

        Private TotalQuantiaEscrituradaFinalField As String

        Private TotalRendimentosPeriodoRendasField As String

        Private TotalRendimentosPeriodoOutrosField As String

        Private TotalGastosPeriodoField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalQuantiaEscrituradaInicial() As String
            Get
                Return Me.TotalQuantiaEscrituradaInicialField
            End Get
            Set
                Me.TotalQuantiaEscrituradaInicialField = Value
            End Set
        End Property

        Public Property TotalAdicoes() As String
            Get
                Return Me.TotalAdicoesField
            End Get
            Set
                Me.TotalAdicoesField = Value
            End Set
        End Property

        Public Property TotalDiminuicoes() As String
            Get
                Return Me.TotalDiminuicoesField
            End Get
            Set
                Me.TotalDiminuicoesField = Value
            End Set
        End Property

        Public Property TotalGanhosJustoValor() As String
            Get
                Return Me.TotalGanhosJustoValorField
            End Get
            Set
                Me.TotalGanhosJustoValorField = Value
            End Set
        End Property

        Public Property TotalPerdasJustoValor() As String
            Get
                Return Me.TotalPerdasJustoValorField
            End Get
            Set
                Me.TotalPerdasJustoValorField = Value
            End Set
        End Property

        Public Property TotalDiferencasCambiais() As String
            Get
                Return Me.TotalDiferencasCambiaisField
            End Get
            Set
                Me.TotalDiferencasCambiaisField = Value
            End Set
        End Property

        Public Property TotalTransferenciasInternasEntidade() As String
            Get
                Return Me.TotalTransferenciasInternasEntidadeField
            End Get
            Set
                Me.TotalTransferenciasInternasEntidadeField = Value
            End Set
        End Property

        Public Property TotalQuantiaEscrituradaFinal() As String
            Get
                Return Me.TotalQuantiaEscrituradaFinalField
            End Get
            Set
                Me.TotalQuantiaEscrituradaFinalField = Value
            End Set
        End Property

        Public Property TotalRendimentosPeriodoRendas() As String
            Get
                Return Me.TotalRendimentosPeriodoRendasField
            End Get
            Set
                Me.TotalRendimentosPeriodoRendasField = Value
            End Set
        End Property

        Public Property TotalRendimentosPeriodoOutros() As String
            Get
                Return Me.TotalRendimentosPeriodoOutrosField
            End Get
            Set
                Me.TotalRendimentosPeriodoOutrosField = Value
            End Set
        End Property

        Public Property TotalGastosPeriodo() As String
            Get
                Return Me.TotalGastosPeriodoField
            End Get
            Set
                Me.TotalGastosPeriodoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoes

        Private RegistosField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesRegisto()

        Private ResumoField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoAdicoesResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalCessaoField As String

        Private TotalCompraField As String

        Private TotalDacaoPagamentoField As String

        Private TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField As String

        Private TotalFusaoCisaoReestruturacaoField As String

        Private TotalInternasField As String

        Private TotalLocacaoFinanceiraField As String

        Private TotalOutrasField As String

        Private TotalTransferenciaTrocaField As String

        Private TotalGeralField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalCessao() As String
            Get
                Return Me.TotalCessaoField
            End Get
            Set
                Me.TotalCessaoField = Value
            End Set
        End Property

        Public Property TotalCompra() As String
            Get
                Return Me.TotalCompraField
            End Get
            Set
                Me.TotalCompraField = Value
            End Set
        End Property

        Public Property TotalDacaoPagamento() As String
            Get
                Return Me.TotalDacaoPagamentoField
            End Get
            Set
                Me.TotalDacaoPagamentoField = Value
            End Set
        End Property

        Public Property TotalDoacaoHerancaLegadoOuPerdidoFavorEstado() As String
            Get
                Return Me.TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField
            End Get
            Set
                Me.TotalDoacaoHerancaLegadoOuPerdidoFavorEstadoField = Value
            End Set
        End Property

        Public Property TotalFusaoCisaoReestruturacao() As String
            Get
                Return Me.TotalFusaoCisaoReestruturacaoField
            End Get
            Set
                Me.TotalFusaoCisaoReestruturacaoField = Value
            End Set
        End Property

        Public Property TotalInternas() As String
            Get
                Return Me.TotalInternasField
            End Get
            Set
                Me.TotalInternasField = Value
            End Set
        End Property

        Public Property TotalLocacaoFinanceira() As String
            Get
                Return Me.TotalLocacaoFinanceiraField
            End Get
            Set
                Me.TotalLocacaoFinanceiraField = Value
            End Set
        End Property

        Public Property TotalOutras() As String
            Get
                Return Me.TotalOutrasField
            End Get
            Set
                Me.TotalOutrasField = Value
            End Set
        End Property

        Public Property TotalTransferenciaTroca() As String
            Get
                Return Me.TotalTransferenciaTrocaField
            End Get
            Set
                Me.TotalTransferenciaTrocaField = Value
            End Set
        End Property

        Public Property TotalGeral() As String
            Get
                Return Me.TotalGeralField
            End Get
            Set
                Me.TotalGeralField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoes

        Private RegistosField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto()

        Private ResumoField As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesResumo

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesResumo
            Get
                Return Me.ResumoField
            End Get
            Set
                Me.ResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class PIModeloJustoValorPropriedadesInvestimentoDesagregacaoDiminuicoesResumo

        Private ID_ResumoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraPI

        Private TotalAlienacaoTituloOnerosoField As String

        Private TotalFusaoCisaoReestruturacaoField As String

        Private TotalOutrasField As String

        Private TotalTransferenciaTrocaField As String

        Private TotalGeralField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraPI
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalAlienacaoTituloOneroso() As String
            Get
                Return Me.TotalAlienacaoTituloOnerosoField
            End Get
            Set
                Me.TotalAlienacaoTituloOnerosoField = Value
            End Set
        End Property

        Public Property TotalFusaoCisaoReestruturacao() As String
            Get
                Return Me.TotalFusaoCisaoReestruturacaoField
            End Get
            Set
                Me.TotalFusaoCisaoReestruturacaoField = Value
            End Set
        End Property

        Public Property TotalOutras() As String
            Get
                Return Me.TotalOutrasField
            End Get
            Set
                Me.TotalOutrasField = Value
            End Set
        End Property

        Public Property TotalTransferenciaTroca() As String
            Get
                Return Me.TotalTransferenciaTrocaField
            End Get
            Set
                Me.TotalTransferenciaTrocaField = Value
            End Set
        End Property

        Public Property TotalGeral() As String
            Get
                Return Me.TotalGeralField
            End Get
            Set
                Me.TotalGeralField = Value
            End Set
        End Property
    End Class

End Namespace
