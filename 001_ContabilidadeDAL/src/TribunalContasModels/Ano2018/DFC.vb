' Stands in for the cash flow statement (DFC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDFC

        Anual
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaAgregadoraDFC

        CabecLevel1

        CabecLevel2

        CabecLevel3

        LinhaAgreg_Level1

        LinhaAgreg_Level4

        LinhaAgreg_Level7A9

        Rub_DFC1

        Rub_DFC2

        Rub_DFC3

        Rub_DFC4

        Rub_DFC5

        Rub_DFC6

        Rub_DFC7

        Rub_DFC8

        Rub_DFC9

        Rub_DFC10

        Rub_DFC11

        Rub_DFC12
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaDFC

        Rub_DFC1

        Rub_DFC2

        Rub_DFC3

        Rub_DFC4

        Rub_DFC5

        Rub_DFC6

        Rub_DFC7

        Rub_DFC8

        Rub_DFC9

        Rub_DFC10

        Rub_DFC11

        Rub_DFC12

        Rub_DFC13

        Rub_DFC14

        Rub_DFC15

        Rub_DFC16

        Rub_DFC17

        Rub_DFC18

        Rub_DFC19

        Rub_DFC20

        Rub_DFC21

        Rub_DFC22

        Rub_DFC23

        Rub_DFC24

        Rub_DFC25

        Rub_DFC26

        Rub_DFC27

        Rub_DFC28

        Rub_DFC29

        Rub_DFC30

        Rub_DFC31

        Rub_DFC32

        Rub_DFC33

        Rub_DFC34

        Rub_DFC35

        Rub_DFC36

        Rub_DFC37

        Rub_DFC38

        Rub_DFC39

        Rub_DFC40

        Rub_DFC41

        Rub_DFC42

        Rub_DFC43

        FCO_OutrosRecebimentosPagamentos

        figCAI_EquivalentesCaixaInicioPeriodo

        PAC_PosicaoActivoCaixaEquivalentes

        PAC_VariacoesCambiais

        figCAF_EquivalentesCaixaFimPeriodo

        PAC_PosicaoActivoCaixaEquivalentesFim

        PAC_VariacoesCambiaisFim

        RubMemo19

        RubMemo20

        RubMemo21

        RubMemo22

        RubMemo23

        RubMemo24

        RubMemo25
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DFC

        Private CabecalhoField As DFCCabecalho

        Private RegistosField As DFCRegisto()

        Private RegistosConciliacaoField As DFCConciliacao()

        Private ResumoField As DFCResumoRubricaAgregadora()

        Public Property Cabecalho() As DFCCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DFCRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Conciliacao", IsNullable:=False)>
        Public Property RegistosConciliacao() As DFCConciliacao()
            Get
                Return Me.RegistosConciliacaoField
            End Get
            Set
                Me.RegistosConciliacaoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ResumoRubricaAgregadora", IsNullable:=False)>
        Public Property Resumo() As DFCResumoRubricaAgregadora()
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
    Partial Public Class DFCCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDFC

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

        Public Property Periodicidade() As PeriodicidadeDFC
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
    Partial Public Class DFCRegisto

        Private ID_RegistoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraDFC

        Private RubricaField As RubricaDFC

        Private NotasField As String

        Private ValorAnoCorrenteField As String

        Private ValorAnoAnteriorField As String

        Public Property ID_Registo() As String
            Get
                Return Me.ID_RegistoField
            End Get
            Set
                Me.ID_RegistoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraDFC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property Rubrica() As RubricaDFC
            Get
                Return Me.RubricaField
            End Get
            Set
                Me.RubricaField = Value
            End Set
        End Property

        Public Property Notas() As String
            Get
                Return Me.NotasField
            End Get
            Set
                Me.NotasField = Value
            End Set
        End Property

        Public Property ValorAnoCorrente() As String
            Get
                Return Me.ValorAnoCorrenteField
            End Get
            Set
                Me.ValorAnoCorrenteField = Value
            End Set
        End Property

        Public Property ValorAnoAnterior() As String
            Get
                Return Me.ValorAnoAnteriorField
            End Get
            Set
                Me.ValorAnoAnteriorField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DFCConciliacao

        Private ID_ConciliacaoField As String

        Private RubricaAgregadoraField As RubricaAgregadoraDFC

        Private RubricaField As RubricaDFC

        Private NotasField As String

        Private ValorAnoCorrenteField As String

        Private ValorAnoAnteriorField As String

        Public Property ID_Conciliacao() As String
            Get
                Return Me.ID_ConciliacaoField
            End Get
            Set
                Me.ID_ConciliacaoField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraDFC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property Rubrica() As RubricaDFC
            Get
                Return Me.RubricaField
            End Get
            Set
                Me.RubricaField = Value
            End Set
        End Property

        Public Property Notas() As String
            Get
                Return Me.NotasField
            End Get
            Set
                Me.NotasField = Value
            End Set
        End Property

        Public Property ValorAnoCorrente() As String
            Get
                Return Me.ValorAnoCorrenteField
            End Get
            Set
                Me.ValorAnoCorrenteField = Value
            End Set
        End Property

        Public Property ValorAnoAnterior() As String
            Get
                Return Me.ValorAnoAnteriorField
            End Get
            Set
                Me.ValorAnoAnteriorField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DFCResumoRubricaAgregadora

        Private ID_ResumoRubricaAgregadoraField As String

        Private RubricaAgregadoraField As RubricaAgregadoraDFC

        Private NotasField As String

        Private TotalAnoCorrenteField As String

        Private TotalAnoAnteriorField As String

        Public Property ID_ResumoRubricaAgregadora() As String
            Get
                Return Me.ID_ResumoRubricaAgregadoraField
            End Get
            Set
                Me.ID_ResumoRubricaAgregadoraField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraDFC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property Notas() As String
            Get
                Return Me.NotasField
            End Get
            Set
                Me.NotasField = Value
            End Set
        End Property

        Public Property TotalAnoCorrente() As String
            Get
                Return Me.TotalAnoCorrenteField
            End Get
            Set
                Me.TotalAnoCorrenteField = Value
            End Set
        End Property

        Public Property TotalAnoAnterior() As String
            Get
                Return Me.TotalAnoAnteriorField
            End Get
            Set
                Me.TotalAnoAnteriorField = Value
            End Set
        End Property
    End Class

End Namespace
