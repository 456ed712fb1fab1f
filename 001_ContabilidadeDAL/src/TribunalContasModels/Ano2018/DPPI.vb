' Stands in for the multi-year investment plan (DPPI) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeDPPI

        Anual
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class DPPI

        Private CabecalhoField As DPPICabecalho

        Private RegistosField As DPPIRegisto()

        Private LstResumoField As DPPIResumo()

        Public Property Cabecalho() As DPPICabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property Registos() As DPPIRegisto()
            Get
                Return Me.RegistosField
            End Get
            Set
                Me.RegistosField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Resumo", IsNullable:=False)>
        Public Property LstResumo() As DPPIResumo()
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
    Partial Public Class DPPICabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeDPPI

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

        Public Property Periodicidade() As PeriodicidadeDPPI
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
    Partial Public Class DPPIRegisto
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class DPPIResumo
    End Class

End Namespace
