' Stands in for the public contracts (EC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeEC

        Anual
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaEC

        Aquisicao_de_servicos_e_bens
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class EC

        Private CabecalhoField As ECCabecalho

        Private RegistosField As ECContrato()

        Public Property Cabecalho() As ECCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Contrato", IsNullable:=False)>
        Public Property Registos() As ECContrato()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class ECCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeEC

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

        Public Property Periodicidade() As PeriodicidadeEC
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
    Partial Public Class ECContrato

        Private ID_ContratoField As String

        Private NumeroContratoField As String

        Private NIFFornecedorField As String

        Private DataCelebracaoField As Date

        Private DataConclusaoInicialField As Date

        Private DataConclusaoRevistaField As Date

        Private DataConclusaoRevistaSpecifiedField As Boolean

        Private PrecoBaseField As String

        Private PrecoContratualField As String

        Private PrecoContratualSpecifiedField As Boolean

        Private PrecoContratualSemIVAField As String

        Private PrecoContratualSemIVASpecifiedField As Boolean

        Private PrecoContratualComIVAField As String

        Private PrecoContratualComIVASpecifiedField As Boolean

        Private LstCPVField As ECContratoRegistoCPV()

        Private LstNumeroCompromissoField As ECContratoRegistoNumeroCompromisso()

        Private LstPagamentosField As ECContratoRegistoPagamento()

        Private LstVistoDoTribunalContasField As ECContratoRegistoVistoDoTribunalContas()

        Public Property ID_Contrato() As String
            Get
                Return Me.ID_ContratoField
            End Get
            Set
                Me.ID_ContratoField = Value
            End Set
        End Property

        Public Property NumeroContrato() As String
            Get
                Return Me.NumeroContratoField
            End Get
            Set
                Me.NumeroContratoField = Value
            End Set
        End Property

        Public Property NIFFornecedor() As String
            Get
                Return Me.NIFFornecedorField
            End Get
            Set
                Me.NIFFornecedorField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property DataCelebracao() As Date
            Get
                Return Me.DataCelebracaoField
            End Get
            Set
                Me.DataCelebracaoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property DataConclusaoInicial() As Date
            Get
                Return Me.DataConclusaoInicialField
            End Get
            Set
                Me.DataConclusaoInicialField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property DataConclusaoRevista() As Date
            Get
                Return Me.DataConclusaoRevistaField
            End Get
            Set
                Me.DataConclusaoRevistaField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property DataConclusaoRevistaSpecified() As Boolean
            Get
                Return Me.DataConclusaoRevistaSpecifiedField
            End Get
            Set
                Me.DataConclusaoRevistaSpecifiedField = Value
            End Set
        End Property

        Public Property PrecoBase() As String
            Get
                Return Me.PrecoBaseField
            End Get
            Set
                Me.PrecoBaseField = Value
            End Set
        End Property

        Public Property PrecoContratual() As String
            Get
                Return Me.PrecoContratualField
            End Get
            Set
                Me.PrecoContratualField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PrecoContratualSpecified() As Boolean
            Get
                Return Me.PrecoContratualSpecifiedField
            End Get
            Set
                Me.PrecoContratualSpecifiedField = Value
            End Set
        End Property

        Public Property PrecoContratualSemIVA() As String
            Get
                Return Me.PrecoContratualSemIVAField
            End Get
            Set
                Me.PrecoContratualSemIVAField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PrecoContratualSemIVASpecified() As Boolean
            Get
                Return Me.PrecoContratualSemIVASpecifiedField
            End Get
            Set
                Me.PrecoContratualSemIVASpecifiedField = Value
            End Set
        End Property

        Public Property PrecoContratualComIVA() As String
            Get
                Return Me.PrecoContratualComIVAField
            End Get
            Set
                Me.PrecoContratualComIVAField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property PrecoContratualComIVASpecified() As Boolean
            Get
                Return Me.PrecoContratualComIVASpecifiedField
            End Get
            Set
                Me.PrecoContratualComIVASpecifiedField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("RegistoCPV", IsNullable:=False)>
        Public Property LstCPV() As ECContratoRegistoCPV()
            Get
                Return Me.LstCPVField
            End Get
            Set
                Me.LstCPVField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("RegistoNumeroCompromisso", IsNullable:=False)>
        Public Property LstNumeroCompromisso() As ECContratoRegistoNumeroCompromisso()
            Get
                Return Me.LstNumeroCompromissoField
            End Get
            Set
                Me.LstNumeroCompromissoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("RegistoPagamento", IsNullable:=False)>
        Public Property LstPagamentos() As ECContratoRegistoPagamento()
            Get
                Return Me.LstPagamentosField
            End Get
            Set
                Me.LstPagamentosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("RegistoVistoDoTribunalContas", IsNullable:=False)>
        Public Property LstVistoDoTribunalContas() As ECContratoRegistoVistoDoTribunalContas()
            Get
                Return Me.LstVistoDoTribunalContasField
            End Get
            Set
                Me.LstVistoDoTribunalContasField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class ECContratoRegistoCPV

        Private ID_RegistoCPVField As String

        Private ID_ContratoField As String

        Private CPVField As String

        Public Property ID_RegistoCPV() As String
            Get
                Return Me.ID_RegistoCPVField
            End Get
            Set
                Me.ID_RegistoCPVField = Value
            End Set
        End Property

        Public Property ID_Contrato() As String
            Get
                Return Me.ID_ContratoField
            End Get
            Set
                Me.ID_ContratoField = Value
            End Set
        End Property

        Public Property CPV() As String
            Get
                Return Me.CPVField
            End Get
            Set
                Me.CPVField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class ECContratoRegistoNumeroCompromisso

        Private ID_RegistoNumeroCompromissoField As String

        Private ID_ContratoField As String

        Private NumeroCompromissoField As String

        Private ValorCompromissoField As String

        Public Property ID_RegistoNumeroCompromisso() As String
            Get
                Return Me.ID_RegistoNumeroCompromissoField
            End Get
            Set
                Me.ID_RegistoNumeroCompromissoField = Value
            End Set
        End Property

        Public Property ID_Contrato() As String
            Get
                Return Me.ID_ContratoField
            End Get
            Set
                Me.ID_ContratoField = Value
            End Set
        End Property

        Public Property NumeroCompromisso() As String
            Get
                Return Me.NumeroCompromissoField
            End Get
            Set
                Me.NumeroCompromissoField = Value
            End Set
        End Property

        Public Property ValorCompromisso() As String
            Get
                Return Me.ValorCompromissoField
            End Get
            Set
                Me.ValorCompromissoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class ECContratoRegistoPagamento

        Private ID_RegistoPagamentoField As String

        Private ID_ContratoField As String

        Private RubricaField As RubricaEC

        Private FonteFinanciamentoField As String

        Private DataPrimeiroPagamentoField As Date

        Private DataPrimeiroPagamentoSpecifiedField As Boolean

        Private PagamentosAcumuladosAteAnoAnteriorField As String

        Private PagamentosAnoCorrenteField As String

        Private PagamentosPrevistosAteFinalAnoCorrenteField As String

        Private PagamentosPrevistosParaAnosFuturosAnoNmais1Field As String

        Private PagamentosPrevistosParaAnosFuturosAnoNmais2Field As String

        Private PagamentosPrevistosParaAnosFuturosAnoNmais3Field As String

        Private PagamentosPrevistosParaAnosFuturosAnoNmais4Field As String

        Private PagamentosPrevistosParaAnosFuturosAnosSeguintesField As String

        Public Property ID_RegistoPagamento() As String
            Get
                Return Me.ID_RegistoPagamentoField
            End Get
            Set
                Me.ID_RegistoPagamentoField = Value
            End Set
        End Property

        Public Property ID_Contrato() As String
            Get
                Return Me.ID_ContratoField
            End Get
            Set
                Me.ID_ContratoField = Value
            End Set
        End Property

        Public Property Rubrica() As RubricaEC
            Get
                Return Me.RubricaField
            End Get
            Set
                Me.RubricaField = Value
            End Set
        End Property

        Public Property FonteFinanciamento() As String
            Get
                Return Me.FonteFinanciamentoField
            End Get
            Set
                Me.FonteFinanciamentoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property DataPrimeiroPagamento() As Date
            Get
                Return Me.DataPrimeiroPagamentoField
            End Get
            Set
                Me.DataPrimeiroPagamentoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property DataPrimeiroPagamentoSpecified() As Boolean
            Get
                Return Me.DataPrimeiroPagamentoSpecifiedField
            End Get
            Set
                Me.DataPrimeiroPagamentoSpecifiedField = Value
            End Set
        End Property

        Public Property PagamentosAcumuladosAteAnoAnterior() As String
            Get
                Return Me.PagamentosAcumuladosAteAnoAnteriorField
            End Get
            Set
                Me.PagamentosAcumuladosAteAnoAnteriorField = Value
            End Set
        End Property

        Public Property PagamentosAnoCorrente() As String
            Get
                Return Me.PagamentosAnoCorrenteField
            End Get
            Set
                Me.PagamentosAnoCorrenteField = Value
            End Set
        End Property

        Public Property PagamentosPrevistosAteFinalAnoCorrente() As String
            Get
                Return Me.PagamentosPrevistosAteFinalAnoCorrenteField
            End Get
            Set
                Me.PagamentosPrevistosAteFinalAnoCorrenteField = Value
            End Set
        End Property

        Public Property PagamentosPrevistosParaAnosFuturosAnoNmais1() As String
            Get
                Return Me.PagamentosPrevistosParaAnosFuturosAnoNmais1Field
            End Get
            Set
                Me.PagamentosPrevistosParaAnosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property PagamentosPrevistosParaAnosFuturosAnoNmais2() As String
            Get
                Return Me.PagamentosPrevistosParaAnosFuturosAnoNmais2Field
            End Get
            Set
                Me.PagamentosPrevistosParaAnosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property PagamentosPrevistosParaAnosFuturosAnoNmais3() As String
            Get
                Return Me.PagamentosPrevistosParaAnosFuturosAnoNmais3Field
            End Get
            Set
                Me.PagamentosPrevistosParaAnosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property PagamentosPrevistosParaAnosFuturosAnoNmais4() As String
            Get
                Return Me.PagamentosPrevistosParaAnosFuturosAnoNmais4Field
            End Get
            Set
                Me.PagamentosPrevistosParaAnosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property PagamentosPrevistosParaAnosFuturosAnosSeguintes() As String
            Get
                Return Me.PagamentosPrevistosParaAnosFuturosAnosSeguintesField
            End Get
            Set
                Me.PagamentosPrevistosParaAnosFuturosAnosSeguintesField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class ECContratoRegistoVistoDoTribunalContas

        Private ID_RegistoVistoDoTribunalContasField As String

        Private ID_ContratoField As String

        Private NumeroRegistoField As String

        Private DataField As Date

        Public Property ID_RegistoVistoDoTribunalContas() As String
            Get
                Return Me.ID_RegistoVistoDoTribunalContasField
            End Get
            Set
                Me.ID_RegistoVistoDoTribunalContasField = Value
            End Set
        End Property

        Public Property ID_Contrato() As String
            Get
                Return Me.ID_ContratoField
            End Get
            Set
                Me.ID_ContratoField = Value
            End Set
        End Property

        Public Property NumeroRegisto() As String
            Get
                Return Me.NumeroRegistoField
            End Get
            Set
                Me.NumeroRegistoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property Data() As Date
            Get
                Return Me.DataField
            End Get
            Set
                Me.DataField = Value
            End Set
        End Property
    End Class

End Namespace
