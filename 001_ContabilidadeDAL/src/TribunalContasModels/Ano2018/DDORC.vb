' Stands in for the statement of budget performance (DDORC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDDORC

        Anual
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum MacroRubricaDDORC

        None

        R1
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaAgregadoraDDORC

        None = 0

        Ra1 = 1

        Ra2 = 2

        Ra3 = 3

        Ra4 = 4

        Da5 = 5

        Da6 = 6

        Da7 = 7

        Da8 = 8

        Da9 = 9

        Da10 = 10

        Da11 = 11

        Da12 = 12

        Da13 = 13

        Da14 = 14

        Da15 = 15

        Da16 = 16

        Da17 = 17

        Da18 = 18

        Da19 = 19

        Da20 = 20
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaDDORC

        Cod0_OperacoesOrcamentais1 = 0

        Cod1_DevoluSaldoOperOrcamentais = 1

        Cod2_RecebimentoSaldoDevolvidoEntidadesTerceiras = 2

        Cod3_OperacoesTesourariaA = 3

        Cod4_R1 = 4

        Cod5_R1_1 = 5

        Cod6_R1_2 = 6

        Cod7_R2 = 7

        Cod8_R3 = 8

        Cod9_R4 = 9

        Cod10_R5 = 10

        Cod11_R5_1 = 11

        Cod12_R5_1_1 = 12

        Cod13_R5_1_2 = 13

        Cod14_R5_1_3 = 14

        Cod15_R5_1_4 = 15

        Cod16_R5_1_5 = 16

        Cod17_R5_2 = 17

        Cod18_R5_3 = 18

        Cod19_R6 = 19

        Cod20_R7 = 20

        Cod21_R8 = 21

        Cod22_R9 = 22

        Cod23_R9_1 = 23

        Cod24_R9_1_1 = 24

        Cod25_R9_1_2 = 25

        Cod26_R9_1_3 = 26

        Cod27_R9_1_4 = 27

        Cod28_R9_1_5 = 28

        Cod29_R9_2 = 29

        Cod30_R9_3 = 30

        Cod31_R10 = 31

        Cod32_R11 = 32

        Cod33_R12 = 33

        Cod34_R13 = 34

        Cod35_OperacoesTesourariaB = 35

        Cod36_D1 = 36

        Cod37_D1_1 = 37

        Cod38_D1_2 = 38

        Cod39_D1_3 = 39

        Cod40_D2 = 40

        Cod41_D3 = 41

        Cod42_D4 = 42

        Cod43_D4_1 = 43

        Cod44_D4_1_1 = 44

        Cod45_D4_1_2 = 45

        Cod46_D4_1_3 = 46

        Cod47_D4_1_4 = 47

        Cod48_D4_1_5 = 48

        Cod49_D4_2 = 49

        Cod50_D4_3 = 50

        Cod51_D4_4 = 51

        Cod52_D5 = 52

        Cod53_D6 = 53

        Cod54_D7 = 54

        Cod55_D8 = 55

        Cod56_D8_1 = 56

        Cod57_D8_1_1 = 57

        Cod58_D8_1_2 = 58

        Cod59_D8_1_3 = 59

        Cod60_D8_1_4 = 60

        Cod61_D8_1_5 = 61

        Cod62_D8_2 = 62

        Cod63_D8_3 = 63

        Cod64_D8_4 = 64

        Cod65_D9 = 65

        Cod66_D10 = 66

        Cod67_D11 = 67

        Cod68_OperacoesTesourariaC = 68

        Cod82_R5_1_1_1 = 82

        Cod83_R5_1_1_2 = 83

        Cod84_R5_1_1_3 = 84

        Cod85_R5_1_1_4 = 85

        Cod86_R5_1_1_5 = 86

        Cod96_R9_1_1_1 = 96

        Cod97_R9_1_1_2 = 97

        Cod98_R9_1_1_3 = 98

        Cod99_R9_1_1_4 = 99

        Cod100_R9_1_1_5 = 100

        Cod118_D4_1_1_1 = 118

        Cod119_D4_1_1_2 = 119

        Cod120_D4_1_1_3 = 120

        Cod121_D4_1_1_4 = 121

        Cod122_D4_1_1_5 = 122

        Cod130_D7_1 = 130

        Cod131_D7_1_1 = 131

        Cod132_D7_1_1_1 = 132

        Cod133_D7_1_1_2 = 133

        Cod134_D7_1_1_3 = 134

        Cod135_D7_1_1_4 = 135

        Cod136_D7_1_1_5 = 136

        Cod137_D7_1_2 = 137

        Cod138_D7_1_3 = 138

        Cod139_D7_1_4 = 139

        Cod140_D7_2 = 140

        R1a = 0

        R1b = 1

        R1d = 2

        R1c = 3

        R4b = 35

        R68 = 68
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DDORC

        Private CabecalhoField As DDORCCabecalho

        Private RegistosField As DDORCRegisto()

        Private ResumoField As DDORCRubricasAgregadoras()

        Public Property Cabecalho() As DDORCCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DDORCRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("RubricasAgregadoras", IsNullable:=False)>
        Public Property Resumo() As DDORCRubricasAgregadoras()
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
    Partial Public Class DDORCCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDDORC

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

        Public Property Periodicidade() As PeriodicidadeDDORC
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
    Partial Public Class DDORCRegisto

        Private ID_RegistoField As String

        Private MacroRubricaField As MacroRubricaDDORC

        Private RubricaAgregadoraField As RubricaAgregadoraDDORC

        Private RubricaField As RubricaDDORC

        Private ReceitasGeraisField As String

        Private ReceitasPropriasField As String

        Private FinanciamentoUniaoEuropeiaField As String

        Private EmprestimosField As String

        Private FundosAlheiosField As String

        Private TotalField As String

        Private TotalAnoAnteriorField As String

        Public Property ID_Registo() As String
            Get
                Return Me.ID_RegistoField
            End Get
            Set
                Me.ID_RegistoField = Value
            End Set
        End Property

        Public Property MacroRubrica() As MacroRubricaDDORC
            Get
                Return Me.MacroRubricaField
            End Get
            Set
                Me.MacroRubricaField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraDDORC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property Rubrica() As RubricaDDORC
            Get
                Return Me.RubricaField
            End Get
            Set
                Me.RubricaField = Value
            End Set
        End Property

        Public Property ReceitasGerais() As String
            Get
                Return Me.ReceitasGeraisField
            End Get
            Set
                Me.ReceitasGeraisField = Value
            End Set
        End Property

        Public Property ReceitasProprias() As String
            Get
                Return Me.ReceitasPropriasField
            End Get
            Set
                Me.ReceitasPropriasField = Value
            End Set
        End Property

        Public Property FinanciamentoUniaoEuropeia() As String
            Get
                Return Me.FinanciamentoUniaoEuropeiaField
            End Get
            Set
                Me.FinanciamentoUniaoEuropeiaField = Value
            End Set
        End Property

        Public Property Emprestimos() As String
            Get
                Return Me.EmprestimosField
            End Get
            Set
                Me.EmprestimosField = Value
            End Set
        End Property

        Public Property FundosAlheios() As String
            Get
                Return Me.FundosAlheiosField
            End Get
            Set
                Me.FundosAlheiosField = Value
            End Set
        End Property

        Public Property Total() As String
            Get
                Return Me.TotalField
            End Get
            Set
                Me.TotalField = Value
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

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DDORCRubricasAgregadoras

        Private ID_RubricasAgregadorasField As String

        Private MacroRubricaField As MacroRubricaDDORC

        Private RubricaAgregadoraField As RubricaAgregadoraDDORC

        Private TotalReceitasGeraisField As String

        Private TotalReceitasPropriasField As String

        Private TotalFinanciamentoUniaoEuropeiaField As String

        Private TotalEmprestimosField As String

        Private TotalFundosAlheiosField As String

        Private TotalGeralField As String

        Private TotalGeralAnoAnteriorField As String

        Public Property ID_RubricasAgregadoras() As String
            Get
                Return Me.ID_RubricasAgregadorasField
            End Get
            Set
                Me.ID_RubricasAgregadorasField = Value
            End Set
        End Property

        Public Property MacroRubrica() As MacroRubricaDDORC
            Get
                Return Me.MacroRubricaField
            End Get
            Set
                Me.MacroRubricaField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraDDORC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property TotalReceitasGerais() As String
            Get
                Return Me.TotalReceitasGeraisField
            End Get
            Set
                Me.TotalReceitasGeraisField = Value
            End Set
        End Property

        Public Property TotalReceitasProprias() As String
            Get
                Return Me.TotalReceitasPropriasField
            End Get
            Set
                Me.TotalReceitasPropriasField = Value
            End Set
        End Property

        Public Property TotalFinanciamentoUniaoEuropeia() As String
            Get
                Return Me.TotalFinanciamentoUniaoEuropeiaField
            End Get
            Set
                Me.TotalFinanciamentoUniaoEuropeiaField = Value
            End Set
        End Property

        Public Property TotalEmprestimos() As String
            Get
                Return Me.TotalEmprestimosField
            End Get
            Set
                Me.TotalEmprestimosField = Value
            End Set
        End Property

        Public Property TotalFundosAlheios() As String
            Get
                Return Me.TotalFundosAlheiosField
            End Get
            Set
                Me.TotalFundosAlheiosField = Value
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

        Public Property TotalGeralAnoAnterior() As String
            Get
                Return Me.TotalGeralAnoAnteriorField
            End Get
            Set
                Me.TotalGeralAnoAnteriorField = Value
            End Set
        End Property
    End Class

End Namespace
