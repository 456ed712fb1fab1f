' Stands in for the local/central chart of accounts correspondence (CPLC) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum PeriodicidadeCPLC

        A
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class CPLC

        Private CabecalhoField As CPLCCabecalho

        Private ContasCentraisField As CPLCContaCentral()

        Public Property Cabecalho() As CPLCCabecalho
            Get
                Return Me.CabecalhoField
            End Get
            Set
                Me.CabecalhoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ContaCentral", IsNullable:=False)>
        Public Property ContasCentrais() As CPLCContaCentral()
            Get
                Return Me.ContasCentraisField
            End Get
            Set
                Me.ContasCentraisField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class CPLCCabecalho

        Private AnoField As String

        Private DataField As String

        Private EntidadeField As String

        Private PeriodicidadeField As PeriodicidadeCPLC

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

        Public Property Periodicidade() As PeriodicidadeCPLC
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
    Partial Public Class CPLCContaCentral

        Private ID_ContaCentralField As String

        Private ContaCentralField As String

        Private DescricaoField As String

        Private ContasLocaisField As CPLCContaCentralContaLocal()

        Public Property ID_ContaCentral() As String
            Get
                Return Me.ID_ContaCentralField
            End Get
            Set
                Me.ID_ContaCentralField = Value
            End Set
        End Property

        Public Property ContaCentral() As String
            Get
                Return Me.ContaCentralField
            End Get
            Set
                Me.ContaCentralField = Value
            End Set
        End Property

        Public Property Descricao() As String
            Get
                Return Me.DescricaoField
            End Get
            Set
                Me.DescricaoField = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("ContaLocal", IsNullable:=False)>
        Public Property ContasLocais() As CPLCContaCentralContaLocal()
            Get
                Return Me.ContasLocaisField
            End Get
            Set
                Me.ContasLocaisField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class CPLCContaCentralContaLocal

        Private ID_ContaLocalField As String

        Private ID_ContaCentralField As String

        Private ContaLocalField As String

        Private DescricaoField As String

        Private TipoContaField As String

        Public Property ID_ContaLocal() As String
            Get
                Return Me.ID_ContaLocalField
            End Get
            Set
                Me.ID_ContaLocalField = Value
            End Set
        End Property

        Public Property ID_ContaCentral() As String
            Get
                Return Me.ID_ContaCentralField
            End Get
            Set
                Me.ID_ContaCentralField = Value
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

        Public Property Descricao() As String
            Get
                Return Me.DescricaoField
            End Get
            Set
                Me.DescricaoField = Value
            End Set
        End Property

        Public Property TipoConta() As String
            Get
                Return Me.TipoContaField
            End Get
            Set
                Me.TipoContaField = Value
            End Set
        End Property
    End Class

End Namespace
