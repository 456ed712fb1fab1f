' Stands in for the budget execution of revenue (DOREC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDOREC

        S
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DOREC

        Private CabecalhoField As DORECCabecalho

        Private RegistosField As DORECRegisto()

        Private ResumoField As DORECResumoPorTipoDespesaReceita()

        Public Property Cabecalho() As DORECCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DORECRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ResumoPorTipoDespesaReceita", IsNullable:=False)>
        Public Property Resumo() As DORECResumoPorTipoDespesaReceita()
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
    Partial Public Class DORECCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDOREC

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

        Public Property Periodicidade() As PeriodicidadeDOREC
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
    Partial Public Class DORECRegisto

        Private ID_RegistoField As String

        Private TipoOrcamentoField As String

        Private TipoReceitaDespesaField As String

        Private EconomicaField As String

        Private FonteFinanciamentoField As String

        Private ProgramaField As String

        Private MedidaField As String

        Private LiquidacoesAnuladasField As String

        Private LiquidacoesDePeriodosFuturosAnoNmais1Field As String

        Private LiquidacoesDePeriodosFuturosAnoNmais2Field As String

        Private LiquidacoesDePeriodosFuturosAnoNmais3Field As String

        Private LiquidacoesDePeriodosFuturosAnoNmais4Field As String

        Private LiquidacoesDePeriodosFuturosAnosSeguintesField As String

        Private PrevisoesCorrigidasField As String

        Private PrevisoesPorLiquidarField As String

        Private RecebimentosDiferidosField As String

        Private RecebimentosDiferidosSpecifiedField As Boolean

        Private ReceitasCobradasBrutasField As String

        Private ReceitasCobradasLiquidasDePeriodosAnterioresField As String

        Private ReceitasCobradasLiquidasDoPeriodoCorrenteField As String

        Private ReceitasLiquidadasField As String

        Private ReceitasPorCobrarDePeriodosAnterioresField As String

        Private ReceitasPorCobrarFinalDoPeriodoField As String

        Private ReembolsosRestituicoesEmitidosField As String

        Private ReembolsosRestituicoesPagosField As String

        Private ReceitasCobradasLiquidasTotalField As String

        Public Property ID_Registo() As String
            Get
                Return Me.ID_RegistoField
            End Get
            Set
                Me.ID_RegistoField = Value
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

        Public Property TipoReceitaDespesa() As String
            Get
                Return Me.TipoReceitaDespesaField
            End Get
            Set
                Me.TipoReceitaDespesaField = Value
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

        Public Property LiquidacoesAnuladas() As String
            Get
                Return Me.LiquidacoesAnuladasField
            End Get
            Set
                Me.LiquidacoesAnuladasField = Value
            End Set
        End Property

        Public Property LiquidacoesDePeriodosFuturosAnoNmais1() As String
            Get
                Return Me.LiquidacoesDePeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.LiquidacoesDePeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property LiquidacoesDePeriodosFuturosAnoNmais2() As String
            Get
                Return Me.LiquidacoesDePeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.LiquidacoesDePeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property LiquidacoesDePeriodosFuturosAnoNmais3() As String
            Get
                Return Me.LiquidacoesDePeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.LiquidacoesDePeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property LiquidacoesDePeriodosFuturosAnoNmais4() As String
            Get
                Return Me.LiquidacoesDePeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.LiquidacoesDePeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property LiquidacoesDePeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.LiquidacoesDePeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.LiquidacoesDePeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property PrevisoesCorrigidas() As String
            Get
                Return Me.PrevisoesCorrigidasField
            End Get
            Set
                Me.PrevisoesCorrigidasField = Value
            End Set
        End Property

        Public Property PrevisoesPorLiquidar() As String
            Get
                Return Me.PrevisoesPorLiquidarField
            End Get
            Set
                Me.PrevisoesPorLiquidarField = Value
            End Set
        End Property

        Public Property RecebimentosDiferidos() As String
            Get
                Return Me.RecebimentosDiferidosField
            End Get
            Set
                Me.RecebimentosDiferidosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property RecebimentosDiferidosSpecified() As Boolean
            Get
                Return Me.RecebimentosDiferidosSpecifiedField
            End Get
            Set
                Me.RecebimentosDiferidosSpecifiedField = Value
            End Set
        End Property

        Public Property ReceitasCobradasBrutas() As String
            Get
                Return Me.ReceitasCobradasBrutasField
            End Get
            Set
                Me.ReceitasCobradasBrutasField = Value
            End Set
        End Property

        Public Property ReceitasCobradasLiquidasDePeriodosAnteriores() As String
            Get
                Return Me.ReceitasCobradasLiquidasDePeriodosAnterioresField
            End Get
            Set
                Me.ReceitasCobradasLiquidasDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property ReceitasCobradasLiquidasDoPeriodoCorrente() As String
            Get
                Return Me.ReceitasCobradasLiquidasDoPeriodoCorrenteField
            End Get
            Set
                Me.ReceitasCobradasLiquidasDoPeriodoCorrenteField = Value
            End Set
        End Property

        Public Property ReceitasLiquidadas() As String
            Get
                Return Me.ReceitasLiquidadasField
            End Get
            Set
                Me.ReceitasLiquidadasField = Value
            End Set
        End Property

        Public Property ReceitasPorCobrarDePeriodosAnteriores() As String
            Get
                Return Me.ReceitasPorCobrarDePeriodosAnterioresField
            End Get
            Set
                Me.ReceitasPorCobrarDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property ReceitasPorCobrarFinalDoPeriodo() As String
            Get
                Return Me.ReceitasPorCobrarFinalDoPeriodoField
            End Get
            Set
                Me.ReceitasPorCobrarFinalDoPeriodoField = Value
            End Set
        End Property

        Public Property ReembolsosRestituicoesEmitidos() As String
            Get
                Return Me.ReembolsosRestituicoesEmitidosField
            End Get
            Set
                Me.ReembolsosRestituicoesEmitidosField = Value
            End Set
        End Property

        Public Property ReembolsosRestituicoesPagos() As String
            Get
                Return Me.ReembolsosRestituicoesPagosField
            End Get
            Set
                Me.ReembolsosRestituicoesPagosField = Value
            End Set
        End Property

        Public Property ReceitasCobradasLiquidasTotal() As String
            Get
                Return Me.ReceitasCobradasLiquidasTotalField
            End Get
            Set
                Me.ReceitasCobradasLiquidasTotalField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DORECResumoPorTipoDespesaReceita

        Private ID_ResumoPorTipoDespesaReceitaField As String

        Private TipoReceitaDespesaField As String

        Private TotalLiquidacoesAnuladasField As String

        Private TotalLiquidacoesDePeriodosFuturosAnoNmais1Field As String

        Private TotalLiquidacoesDePeriodosFuturosAnoNmais2Field As String

        Private TotalLiquidacoesDePeriodosFuturosAnoNmais3Field As String

        Private TotalLiquidacoesDePeriodosFuturosAnoNmais4Field As String

        Private TotalLiquidacoesDePeriodosFuturosAnosSeguintesField As String

        Private TotalPrevisoesCorrigidasField As String

        Private TotalPrevisoesPorLiquidarField As String

        Private TotalRecebimentosDiferidosField As String

        Private TotalRecebimentosDiferidosSpecifiedField As Boolean

        Private TotalReceitasCobradasBrutasField As String

        Private TotalReceitasCobradasLiquidasDePeriodosAnterioresField As String

        Private TotalReceitasCobradasLiquidasDoPeriodoCorrenteField As String

        Private TotalReceitasLiquidadasField As String

        Private TotalReceitasPorCobrarDePeriodosAnterioresField As String

        Private TotalReceitasPorCobrarFinalDoPeriodoField As String

        Private TotalReembolsosRestituicoesEmitidosField As String

        Private TotalReembolsosRestituicoesPagosField As String

        Private TotalGeralReceitasCobradasLiquidasField As String

        Public Property ID_ResumoPorTipoDespesaReceita() As String
            Get
                Return Me.ID_ResumoPorTipoDespesaReceitaField
            End Get
            Set
                Me.ID_ResumoPorTipoDespesaReceitaField = Value
            End Set
        End Property

        Public Property TipoReceitaDespesa() As String
            Get
                Return Me.TipoReceitaDespesaField
            End Get
            Set
                Me.TipoReceitaDespesaField = Value
            End Set
        End Property

        Public Property TotalLiquidacoesAnuladas() As String
            Get
                Return Me.TotalLiquidacoesAnuladasField
            End Get
            Set
                Me.TotalLiquidacoesAnuladasField = Value
            End Set
        End Property

        Public Property TotalLiquidacoesDePeriodosFuturosAnoNmais1() As String
            Get
                Return Me.TotalLiquidacoesDePeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.TotalLiquidacoesDePeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property TotalLiquidacoesDePeriodosFuturosAnoNmais2() As String
            Get
                Return Me.TotalLiquidacoesDePeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.TotalLiquidacoesDePeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property TotalLiquidacoesDePeriodosFuturosAnoNmais3() As String
            Get
                Return Me.TotalLiquidacoesDePeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.TotalLiquidacoesDePeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property TotalLiquidacoesDePeriodosFuturosAnoNmais4() As String
            Get
                Return Me.TotalLiquidacoesDePeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.TotalLiquidacoesDePeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property TotalLiquidacoesDePeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.TotalLiquidacoesDePeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.TotalLiquidacoesDePeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property TotalPrevisoesCorrigidas() As String
            Get
                Return Me.TotalPrevisoesCorrigidasField
            End Get
            Set
                Me.TotalPrevisoesCorrigidasField = Value
            End Set
        End Property

        Public Property TotalPrevisoesPorLiquidar() As String
            Get
                Return Me.TotalPrevisoesPorLiquidarField
            End Get
            Set
                Me.TotalPrevisoesPorLiquidarField = Value
            End Set
        End Property

        Public Property TotalRecebimentosDiferidos() As String
            Get
                Return Me.TotalRecebimentosDiferidosField
            End Get
            Set
                Me.TotalRecebimentosDiferidosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property TotalRecebimentosDiferidosSpecified() As Boolean
            Get
                Return Me.TotalRecebimentosDiferidosSpecifiedField
            End Get
            Set
                Me.TotalRecebimentosDiferidosSpecifiedField = Value
            End Set
        End Property

        Public Property TotalReceitasCobradasBrutas() As String
            Get
                Return Me.TotalReceitasCobradasBrutasField
            End Get
            Set
                Me.TotalReceitasCobradasBrutasField = Value
            End Set
        End Property

        Public Property TotalReceitasCobradasLiquidasDePeriodosAnteriores() As String
            Get
                Return Me.TotalReceitasCobradasLiquidasDePeriodosAnterioresField
            End Get
            Set
                Me.TotalReceitasCobradasLiquidasDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property TotalReceitasCobradasLiquidasDoPeriodoCorrente() As String
            Get
                Return Me.TotalReceitasCobradasLiquidasDoPeriodoCorrenteField
            End Get
            Set
                Me.TotalReceitasCobradasLiquidasDoPeriodoCorrenteField = Value
            End Set
        End Property

        Public Property TotalReceitasLiquidadas() As String
            Get
                Return Me.TotalReceitasLiquidadasField
            End Get
            Set
                Me.TotalReceitasLiquidadasField = Value
            End Set
        End Property

        Public Property TotalReceitasPorCobrarDePeriodosAnteriores() As String
            Get
                Return Me.TotalReceitasPorCobrarDePeriodosAnterioresField
            End Get
            Set
                Me.TotalReceitasPorCobrarDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property TotalReceitasPorCobrarFinalDoPeriodo() As String
            Get
                Return Me.TotalReceitasPorCobrarFinalDoPeriodoField
            End Get
            Set
                Me.TotalReceitasPorCobrarFinalDoPeriodoField = Value
            End Set
        End Property

        Public Property TotalReembolsosRestituicoesEmitidos() As String
            Get
                Return Me.TotalReembolsosRestituicoesEmitidosField
            End Get
            Set
                Me.TotalReembolsosRestituicoesEmitidosField = Value
            End Set
        End Property

        Public Property TotalReembolsosRestituicoesPagos() As String
            Get
                Return Me.TotalReembolsosRestituicoesPagosField
            End Get
            Set
                Me.TotalReembolsosRestituicoesPagosField = Value
            End Set
        End Property

        Public Property TotalGeralReceitasCobradasLiquidas() As String
            Get
                Return Me.TotalGeralReceitasCobradasLiquidasField
            End Get
            Set
                Me.TotalGeralReceitasCobradasLiquidasField = Value
            End Set
        End Property
    End Class

End Namespace
