' Stands in for the budget execution of expenditure (DODES) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDODES

        Trimestral
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DODES

        Private CabecalhoField As DODESCabecalho

        Private RegistosField As DODESRegisto()

        Private ResumoField As DODESResumoPorTipoDespesaReceita()

        Public Property Cabecalho() As DODESCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DODESRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ResumoPorTipoDespesaReceita", IsNullable:=False)>
        Public Property Resumo() As DODESResumoPorTipoDespesaReceita()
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
    Partial Public Class DODESCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDODES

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

        Public Property Periodicidade() As PeriodicidadeDODES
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
    Partial Public Class DODESRegisto

        Private ID_RegistoField As String

        Private TipoOrcamentoField As String

        Private TipoReceitaDespesaField As String

        Private EconomicaField As String

        Private FonteFinanciamentoField As String

        Private ProgramaField As String

        Private MedidaField As String

        Private ProjetoField As String

        Private AtividadeField As String

        Private FuncionalField As String

        Private CabimentosField As String

        Private CativosField As String

        Private CompromissosField As String

        Private CompromissosATransitarField As String

        Private CompromissosAssumidosParaPeriodosFuturosAnoNmais1Field As String

        Private CompromissosAssumidosParaPeriodosFuturosAnoNmais2Field As String

        Private CompromissosAssumidosParaPeriodosFuturosAnoNmais3Field As String

        Private CompromissosAssumidosParaPeriodosFuturosAnoNmais4Field As String

        Private CompromissosAssumidosParaPeriodosFuturosAnosSeguintesField As String

        Private DescativosField As String

        Private DespesasPagasBrutasField As String

        Private DespesasPagasLiquidasDePeriodosAnterioresField As String

        Private DespesasPagasLiquidasDoPeriodoCorrenteField As String

        Private DespesasPorPagarPeriodosAnterioresField As String

        Private DotacoesCorrigidasField As String

        Private DotacoesDisponiveisField As String

        Private ObrigacoesField As String

        Private ObrigacoesParaPeriodosFuturosAnoNmais1Field As String

        Private ObrigacoesParaPeriodosFuturosAnoNmais2Field As String

        Private ObrigacoesParaPeriodosFuturosAnoNmais3Field As String

        Private ObrigacoesParaPeriodosFuturosAnoNmais4Field As String

        Private ObrigacoesParaPeriodosFuturosAnosSeguintesField As String

        Private ObrigacoesPorPagarField As String

        Private ReposicoesAbatidasAosPagamentosEmitidasField As String

        Private ReposicoesAbatidasAosPagamentosRecebidasField As String

        Private DespesasPagasLiquidasTotalField As String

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

        Public Property Cabimentos() As String
            Get
                Return Me.CabimentosField
            End Get
            Set
                Me.CabimentosField = Value
            End Set
        End Property

        Public Property Cativos() As String
            Get
                Return Me.CativosField
            End Get
            Set
                Me.CativosField = Value
            End Set
        End Property

        Public Property Compromissos() As String
            Get
                Return Me.CompromissosField
            End Get
            Set
                Me.CompromissosField = Value
            End Set
        End Property

        Public Property CompromissosATransitar() As String
            Get
                Return Me.CompromissosATransitarField
            End Get
            Set
                Me.CompromissosATransitarField = Value
            End Set
        End Property

        Public Property CompromissosAssumidosParaPeriodosFuturosAnoNmais1() As String
            Get
                Return Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property CompromissosAssumidosParaPeriodosFuturosAnoNmais2() As String
            Get
                Return Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property CompromissosAssumidosParaPeriodosFuturosAnoNmais3() As String
            Get
                Return Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property CompromissosAssumidosParaPeriodosFuturosAnoNmais4() As String
            Get
                Return Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.CompromissosAssumidosParaPeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property CompromissosAssumidosParaPeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.CompromissosAssumidosParaPeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.CompromissosAssumidosParaPeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property Descativos() As String
            Get
                Return Me.DescativosField
            End Get
            Set
                Me.DescativosField = Value
            End Set
        End Property

        Public Property DespesasPagasBrutas() As String
            Get
                Return Me.DespesasPagasBrutasField
            End Get
            Set
                Me.DespesasPagasBrutasField = Value
            End Set
        End Property

        Public Property DespesasPagasLiquidasDePeriodosAnteriores() As String
            Get
                Return Me.DespesasPagasLiquidasDePeriodosAnterioresField
            End Get
            Set
                Me.DespesasPagasLiquidasDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property DespesasPagasLiquidasDoPeriodoCorrente() As String
            Get
                Return Me.DespesasPagasLiquidasDoPeriodoCorrenteField
            End Get
            Set
                Me.DespesasPagasLiquidasDoPeriodoCorrenteField = Value
            End Set
        End Property

        Public Property DespesasPorPagarPeriodosAnteriores() As String
            Get
                Return Me.DespesasPorPagarPeriodosAnterioresField
            End Get
            Set
                Me.DespesasPorPagarPeriodosAnterioresField = Value
            End Set
        End Property

        Public Property DotacoesCorrigidas() As String
            Get
                Return Me.DotacoesCorrigidasField
            End Get
            Set
                Me.DotacoesCorrigidasField = Value
            End Set
        End Property

        Public Property DotacoesDisponiveis() As String
            Get
                Return Me.DotacoesDisponiveisField
            End Get
            Set
                Me.DotacoesDisponiveisField = Value
            End Set
        End Property

        Public Property Obrigacoes() As String
            Get
                Return Me.ObrigacoesField
            End Get
            Set
                Me.ObrigacoesField = Value
            End Set
        End Property

        Public Property ObrigacoesParaPeriodosFuturosAnoNmais1() As String
            Get
                Return Me.ObrigacoesParaPeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.ObrigacoesParaPeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property ObrigacoesParaPeriodosFuturosAnoNmais2() As String
            Get
                Return Me.ObrigacoesParaPeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.ObrigacoesParaPeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property ObrigacoesParaPeriodosFuturosAnoNmais3() As String
            Get
                Return Me.ObrigacoesParaPeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.ObrigacoesParaPeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property ObrigacoesParaPeriodosFuturosAnoNmais4() As String
            Get
                Return Me.ObrigacoesParaPeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.ObrigacoesParaPeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property ObrigacoesParaPeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.ObrigacoesParaPeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.ObrigacoesParaPeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property ObrigacoesPorPagar() As String
            Get
                Return Me.ObrigacoesPorPagarField
            End Get
            Set
                Me.ObrigacoesPorPagarField = Value
            End Set
        End Property

        Public Property ReposicoesAbatidasAosPagamentosEmitidas() As String
            Get
                Return Me.ReposicoesAbatidasAosPagamentosEmitidasField
            End Get
            Set
                Me.ReposicoesAbatidasAosPagamentosEmitidasField = Value
            End Set
        End Property

        Public Property ReposicoesAbatidasAosPagamentosRecebidas() As String
            Get
                Return Me.ReposicoesAbatidasAosPagamentosRecebidasField
            End Get
            Set
                Me.ReposicoesAbatidasAosPagamentosRecebidasField = Value
            End Set
        End Property

        Public Property DespesasPagasLiquidasTotal() As String
            Get
                Return Me.DespesasPagasLiquidasTotalField
            End Get
            Set
                Me.DespesasPagasLiquidasTotalField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DODESResumoPorTipoDespesaReceita

        Private ID_ResumoPorTipoDespesaReceitaField As String

        Private TipoReceitaDespesaField As String

        Private TotalCabimentosField As String

        Private TotalCativosField As String

        Private TotalCompromissosField As String

        Private TotalCompromissosATransitarField As String

        Private TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais1Field As String

        Private TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais2Field As String

        Private TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais3Field As String

        Private TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais4Field As String

        Private TotalCompromissosAssumidosParaPeriodosFuturosAnosSeguintesField As String

        Private TotalDescativosField As String

        Private TotalDespesasPagasBrutasField As String

        Private TotalDespesasPagasLiquidasDePeriodosAnterioresField As String

        Private TotalDespesasPagasLiquidasDoPeriodoCorrenteField As String

        Private TotalDespesasPorPagarPeriodosAnterioresField As String

        Private TotalDotacoesCorrigidasField As String

        Private TotalDotacoesDisponiveisField As String

        Private TotalObrigacoesField As String

        Private TotalObrigacoesParaPeriodosFuturosAnoNmais1Field As String

        Private TotalObrigacoesParaPeriodosFuturosAnoNmais2Field As String

        Private TotalObrigacoesParaPeriodosFuturosAnoNmais3Field As String

        Private TotalObrigacoesParaPeriodosFuturosAnoNmais4Field As String

        Private TotalObrigacoesParaPeriodosFuturosAnosSeguintesField As String

        Private TotalObrigacoesPorPagarField As String

        Private TotalReposicoesAbatidasAosPagamentosEmitidasField As String

        Private TotalReposicoesAbatidasAosPagamentosRecebidasField As String

        Private TotalGeralDespesasPagasLiquidasField As String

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

        Public Property TotalCabimentos() As String
            Get
                Return Me.TotalCabimentosField
            End Get
            Set
                Me.TotalCabimentosField = Value
            End Set
        End Property

        Public Property TotalCativos() As String
            Get
                Return Me.TotalCativosField
            End Get
            Set
                Me.TotalCativosField = Value
            End Set
        End Property

        Public Property TotalCompromissos() As String
            Get
                Return Me.TotalCompromissosField
            End Get
            Set
                Me.TotalCompromissosField = Value
            End Set
        End Property

        Public Property TotalCompromissosATransitar() As String
            Get
                Return Me.TotalCompromissosATransitarField
            End Get
            Set
                Me.TotalCompromissosATransitarField = Value
            End Set
        End Property

        Public Property TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais1() As String
            Get
                Return Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais2() As String
            Get
                Return Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais3() As String
            Get
                Return Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais4() As String
            Get
                Return Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.TotalCompromissosAssumidosParaPeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property TotalCompromissosAssumidosParaPeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.TotalCompromissosAssumidosParaPeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.TotalCompromissosAssumidosParaPeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property TotalDescativos() As String
            Get
                Return Me.TotalDescativosField
            End Get
            Set
                Me.TotalDescativosField = Value
            End Set
        End Property

        Public Property TotalDespesasPagasBrutas() As String
            Get
                Return Me.TotalDespesasPagasBrutasField
            End Get
            Set
                Me.TotalDespesasPagasBrutasField = Value
            End Set
        End Property

        Public Property TotalDespesasPagasLiquidasDePeriodosAnteriores() As String
            Get
                Return Me.TotalDespesasPagasLiquidasDePeriodosAnterioresField
            End Get
            Set
                Me.TotalDespesasPagasLiquidasDePeriodosAnterioresField = Value
            End Set
        End Property

        Public Property TotalDespesasPagasLiquidasDoPeriodoCorrente() As String
            Get
                Return Me.TotalDespesasPagasLiquidasDoPeriodoCorrenteField
            End Get
            Set
                Me.TotalDespesasPagasLiquidasDoPeriodoCorrenteField = Value
            End Set
        End Property

        Public Property TotalDespesasPorPagarPeriodosAnteriores() As String
            Get
                Return Me.TotalDespesasPorPagarPeriodosAnterioresField
            End Get
            Set
                Me.TotalDespesasPorPagarPeriodosAnterioresField = Value
            End Set
        End Property

        Public Property TotalDotacoesCorrigidas() As String
            Get
                Return Me.TotalDotacoesCorrigidasField
            End Get
            Set
                Me.TotalDotacoesCorrigidasField = Value
            End Set
        End Property

        Public Property TotalDotacoesDisponiveis() As String
            Get
                Return Me.TotalDotacoesDisponiveisField
            End Get
            Set
                Me.TotalDotacoesDisponiveisField = Value
            End Set
        End Property

        Public Property TotalObrigacoes() As String
            Get
                Return Me.TotalObrigacoesField
            End Get
            Set
                Me.TotalObrigacoesField = Value
            End Set
        End Property

        Public Property TotalObrigacoesParaPeriodosFuturosAnoNmais1() As String
            Get
                Return Me.TotalObrigacoesParaPeriodosFuturosAnoNmais1Field
            End Get
            Set
                Me.TotalObrigacoesParaPeriodosFuturosAnoNmais1Field = Value
            End Set
        End Property

        Public Property TotalObrigacoesParaPeriodosFuturosAnoNmais2() As String
            Get
                Return Me.TotalObrigacoesParaPeriodosFuturosAnoNmais2Field
            End Get
            Set
                Me.TotalObrigacoesParaPeriodosFuturosAnoNmais2Field = Value
            End Set
        End Property

        Public Property TotalObrigacoesParaPeriodosFuturosAnoNmais3() As String
            Get
                Return Me.TotalObrigacoesParaPeriodosFuturosAnoNmais3Field
            End Get
            Set
                Me.TotalObrigacoesParaPeriodosFuturosAnoNmais3Field = Value
            End Set
        End Property

        Public Property TotalObrigacoesParaPeriodosFuturosAnoNmais4() As String
            Get
                Return Me.TotalObrigacoesParaPeriodosFuturosAnoNmais4Field
            End Get
            Set
                Me.TotalObrigacoesParaPeriodosFuturosAnoNmais4Field = Value
            End Set
        End Property

        Public Property TotalObrigacoesParaPeriodosFuturosAnosSeguintes() As String
            Get
                Return Me.TotalObrigacoesParaPeriodosFuturosAnosSeguintesField
            End Get
            Set
                Me.TotalObrigacoesParaPeriodosFuturosAnosSeguintesField = Value
            End Set
        End Property

        Public Property TotalObrigacoesPorPagar() As String
            Get
                Return Me.TotalObrigacoesPorPagarField
            End Get
            Set
                Me.TotalObrigacoesPorPagarField = Value
            End Set
        End Property

        Public Property TotalReposicoesAbatidasAosPagamentosEmitidas() As String
            Get
                Return Me.TotalReposicoesAbatidasAosPagamentosEmitidasField
            End Get
            Set
                Me.TotalReposicoesAbatidasAosPagamentosEmitidasField = Value
            End Set
        End Property

        Public Property TotalReposicoesAbatidasAosPagamentosRecebidas() As String
            Get
                Return Me.TotalReposicoesAbatidasAosPagamentosRecebidasField
            End Get
            Set
                Me.TotalReposicoesAbatidasAosPagamentosRecebidasField = Value
            End Set
        End Property

        Public Property TotalGeralDespesasPagasLiquidas() As String
            Get
                Return Me.TotalGeralDespesasPagasLiquidasField
            End Get
            Set
                Me.TotalGeralDespesasPagasLiquidasField = Value
            End Set
        End Property
    End Class

End Namespace
