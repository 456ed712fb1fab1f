' Stands in for the balance sheet (BLC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeBLC

        A
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum MacroRubricaBLC

        Ativo

        PatrimonioLiquido

        Passivo

        PatrimonioLiquidoPassivo
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaAgregadoraBLC

        AtivoNaoCorrente

        AtivoCorrente

        PatrimonioLiquidoCorrente

        PassivoNaoCorrente

        PassivoCorrente
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaBLC

        B01

        B02

        B03

        B04

        B05

        B06

        B07

        B08

        B09

        B10

        B11

        B12

        B13

        B14

        B15

        B16

        B17

        B18

        B19

        B20

        B21

        B22

        B23

        B24

        B25

        B26

        B27

        B28

        B29

        B30

        B31

        B32

        B33

        B34

        B35

        B36

        B37

        B38

        B39

        B40

        B41

        B42

        B43

        B44

        B45

        B46

        B47

        B48

        B49

        B50

        B51

        B52

        B53

        B54

        B55

        B56
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class BLC

        Private CabecalhoField As BLCCabecalho

        Private RegistosField As BLCRegisto()

        Private ResumoField As BLCResumo

        Public Property Cabecalho() As BLCCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As BLCRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        Public Property Resumo() As BLCResumo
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
    Partial Public Class BLCCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeBLC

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

        Public Property Periodicidade() As PeriodicidadeBLC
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
    Partial Public Class BLCRegisto

        Private ID_RegistoField As String

        Private MacroRubricaField As MacroRubricaBLC

        Private RubricaAgregadoraField As RubricaAgregadoraBLC

        Private RubricaField As RubricaBLC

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

        Public Property MacroRubrica() As MacroRubricaBLC
            Get
                Return Me.MacroRubricaField
            End Get
            Set
                Me.MacroRubricaField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraBLC
            Get
                Return Me.RubricaAgregadoraField
            End Get
            Set
                Me.RubricaAgregadoraField = Value
            End Set
        End Property

        Public Property Rubrica() As RubricaBLC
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
    Partial Public Class BLCResumo

        Private ResumoMacroRubricaField As BLCResumoResumoMacroRubrica()

        Private ResumoRubricaAgregadoraField As BLCResumoResumoRubricaAgregadora()

        <System.Xml.Serialization.XmlElementAttribute("ResumoMacroRubrica")>
        Public Property ResumoMacroRubrica() As BLCResumoResumoMacroRubrica()
            Get
                Return Me.ResumoMacroRubricaField
            End Get
            Set
                Me.ResumoMacroRubricaField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("ResumoRubricaAgregadora")>
        Public Property ResumoRubricaAgregadora() As BLCResumoResumoRubricaAgregadora()
            Get
                Return Me.ResumoRubricaAgregadoraField
            End Get
            Set
                Me.ResumoRubricaAgregadoraField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class BLCResumoResumoMacroRubrica

        Private ID_ResumoMacroRubricaField As String

        Private MacroRubricaField As MacroRubricaBLC

        Private NotasField As String

        Private TotalAnoCorrenteField As String

        Private TotalAnoAnteriorField As String

        Public Property ID_ResumoMacroRubrica() As String
            Get
                Return Me.ID_ResumoMacroRubricaField
            End Get
            Set
                Me.ID_ResumoMacroRubricaField = Value
            End Set
        End Property

        Public Property MacroRubrica() As MacroRubricaBLC
            Get
                Return Me.MacroRubricaField
            End Get
            Set
                Me.MacroRubricaField = Value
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

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class BLCResumoResumoRubricaAgregadora

        Private ID_ResumoRubricaAgregadoraField As String

        Private MacroRubricaField As MacroRubricaBLC

        Private RubricaAgregadoraField As RubricaAgregadoraBLC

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

        Public Property MacroRubrica() As MacroRubricaBLC
            Get
                Return Me.MacroRubricaField
            End Get
            Set
                Me.MacroRubricaField = Value
            End Set
        End Property

        Public Property RubricaAgregadora() As RubricaAgregadoraBLC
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
