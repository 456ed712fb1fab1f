' Stands in for the trial balance (BA) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeBA

        M
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaBA

        R1

        R2

        R3

        R4
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class BA

        Private CabecalhoField As BACabecalho

        Private RegistosField As BARegisto()

        Private LstResumoField As BAResumo()

        Public Property Cabecalho() As BACabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As BARegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Resumo", IsNullable:=False)>
        Public Property LstResumo() As BAResumo()
            Get
                Return Me.LstResumoField
            End Get
            Set
                Me.LstResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class BACabecalho

        Private AnoField As String

        Private DataField As String

        Private DataAutorizacaoTribunalContasField As String

        Private DataAutorizacaoTribunalContasSpecifiedField As Boolean

        Private DataLimiteEntregaContaGerenciaField As String

        Private DataLimiteEntregaContaGerenciaSpecifiedField As Boolean

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeBA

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

        Public Property DataAutorizacaoTribunalContas() As String
            Get
                Return Me.DataAutorizacaoTribunalContasField
            End Get
            Set
                Me.DataAutorizacaoTribunalContasField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property DataAutorizacaoTribunalContasSpecified() As Boolean
            Get
                Return Me.DataAutorizacaoTribunalContasSpecifiedField
            End Get
            Set
                Me.DataAutorizacaoTribunalContasSpecifiedField = Value
            End Set
        End Property

        Public Property DataLimiteEntregaContaGerencia() As String
            Get
                Return Me.DataLimiteEntregaContaGerenciaField
            End Get
            Set
                Me.DataLimiteEntregaContaGerenciaField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property DataLimiteEntregaContaGerenciaSpecified() As Boolean
            Get
                Return Me.DataLimiteEntregaContaGerenciaSpecifiedField
            End Get
            Set
                Me.DataLimiteEntregaContaGerenciaSpecifiedField = Value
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

        Public Property Periodicidade() As PeriodicidadeBA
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
    Partial Public Class BARegisto

        Private ID_RegistoField As String

        Private ContaLocalField As String

        Private TipoOrcamentoField As String

        Private TipoEconomicaField As String

        Private EconomicaField As String

        Private FonteFinanciamentoField As String

        Private ProgramaField As String

        Private MedidaField As String

        Private ProjetoField As String

        Private AtividadeField As String

        Private FuncionalField As String

        Private TipoMovimentoField As String

        Private NIFEntidadeParceiraField As String

        Private DetalheResumoField As BARegistoDetalheResumo()

        Public Property ID_Registo() As String
            Get
                Return Me.ID_RegistoField
            End Get
            Set
                Me.ID_RegistoField = Value
            End Set
        End Property

        Public Property ContaLocal() As String
            Get
                Return Me.ContaLocalField
            End Get
            Set
                Me.ContaLocalField = Value
            End Set
        End Property

        Public Property TipoOrcamento() As String
            Get
                Return Me.TipoOrcamentoField
            End Get
            Set
                Me.TipoOrcamentoField = Value
            End Set
        End Property

        Public Property TipoEconomica() As String
            Get
                Return Me.TipoEconomicaField
            End Get
            Set
                Me.TipoEconomicaField = Value
            End Set
        End Property

        Public Property Economica() As String
            Get
                Return Me.EconomicaField
            End Get
            Set
                Me.EconomicaField = Value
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

        Public Property Programa() As String
            Get
                Return Me.ProgramaField
            End Get
            Set
                Me.ProgramaField = Value
            End Set
        End Property

        Public Property Medida() As String
            Get
                Return Me.MedidaField
            End Get
            Set
                Me.MedidaField = Value
            End Set
        End Property

        Public Property Projeto() As String
            Get
                Return Me.ProjetoField
            End Get
            Set
                Me.ProjetoField = Value
            End Set
        End Property

        Public Property Atividade() As String
            Get
                Return Me.AtividadeField
            End Get
            Set
                Me.AtividadeField = Value
            End Set
        End Property

        Public Property Funcional() As String
            Get
                Return Me.FuncionalField
            End Get
            Set
                Me.FuncionalField = Value
            End Set
        End Property

        Public Property TipoMovimento() As String
            Get
                Return Me.TipoMovimentoField
            End Get
            Set
                Me.TipoMovimentoField = Value
            End Set
        End Property

        Public Property NIFEntidadeParceira() As String
            Get
                Return Me.NIFEntidadeParceiraField
            End Get
            Set
                Me.NIFEntidadeParceiraField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("DetalheResumo")>
        Public Property DetalheResumo() As BARegistoDetalheResumo()
            Get
                Return Me.DetalheResumoField
            End Get
            Set
                Me.DetalheResumoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class BARegistoDetalheResumo

        Private ID_DetalheResumoField As String

        Private ID_RegistoField As String

        Private SaldosEMovimentosField As RubricaBA

        Private DebitoField As String

        Private CreditoField As String

        Public Property ID_DetalheResumo() As String
            Get
                Return Me.ID_DetalheResumoField
            End Get
            Set
                Me.ID_DetalheResumoField = Value
            End Set
        End Property

        Public Property ID_Registo() As String
            Get
                Return Me.ID_RegistoField
            End Get
            Set
                Me.ID_RegistoField = Value
            End Set
        End Property

        Public Property SaldosEMovimentos() As RubricaBA
            Get
                Return Me.SaldosEMovimentosField
            End Get
            Set
                Me.SaldosEMovimentosField = Value
            End Set
        End Property

        Public Property Debito() As String
            Get
                Return Me.DebitoField
            End Get
            Set
                Me.DebitoField = Value
            End Set
        End Property

        Public Property Credito() As String
            Get
                Return Me.CreditoField
            End Get
            Set
                Me.CreditoField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class BAResumo

        Private ID_ResumoField As String

        Private SaldosEMovimentosField As RubricaBA

        Private DebitoField As String

        Private CreditoField As String

        Public Property ID_Resumo() As String
            Get
                Return Me.ID_ResumoField
            End Get
            Set
                Me.ID_ResumoField = Value
            End Set
        End Property

        Public Property SaldosEMovimentos() As RubricaBA
            Get
                Return Me.SaldosEMovimentosField
            End Get
            Set
                Me.SaldosEMovimentosField = Value
            End Set
        End Property

        Public Property Debito() As String
            Get
                Return Me.DebitoField
            End Get
            Set
                Me.DebitoField = Value
            End Set
        End Property

        Public Property Credito() As String
            Get
                Return Me.CreditoField
            End Get
            Set
                Me.CreditoField = Value
            End Set
        End Property
    End Class

End Namespace
