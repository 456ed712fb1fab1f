' Stands in for the income statement (DR) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDR

        Anual
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaDR

        DR01

        DR02

        DR03

        DR04

        DR05

        DR06

        DR07

        DR08

        DR09

        DR10

        DR11

        DR12

        DR13

        DR14

        DR15

        DR16

        DR17

        DR18

        DR19

        DR20

        DR21

        DR22

        DR23

        DR24
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum RubricaAgregadoraDR

        R_1_CustosExercicio

        R_2_UMDG

        R_3_ResultadosEvent

        R_4_ResultadoLiquido
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DR

        Private CabecalhoField As DRCabecalho

        Private RegistosField As DRRegisto()

        Private ResumoField As DRResumoRubricaAgregadora()

        Public Property Cabecalho() As DRCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DRRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ResumoRubricaAgregadora", IsNullable:=False)>
        Public Property Resumo() As DRResumoRubricaAgregadora()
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
    Partial Public Class DRCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDR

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

        Public Property Periodicidade() As PeriodicidadeDR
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
    Partial Public Class DRRegisto

        Private ID_RegistoField As String

        Private RubricaField As RubricaDR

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

        Public Property Rubrica() As RubricaDR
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
    Partial Public Class DRResumoRubricaAgregadora

        Private ID_ResumoRubricaAgregadoraField As String

        Private RubricaAgregadoraField As RubricaAgregadoraDR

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

        Public Property RubricaAgregadora() As RubricaAgregadoraDR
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
