' Stands in for the budget statements officers map (m1000628) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003214

        ModelosDaAdministraçaoEducativaLEC

        ModelosDaAdministraçaoEducativaLCE
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000628

        Private s271000844Field As m1000628Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000844() As m1000628Registo()
            Get
                Return Me.s271000844Field
            End Get
            Set
                Me.s271000844Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000628Registo

        Private c1003210Field As String

        Private c1003211Field As String

        Private c1003214Field As c1003214

        Public Property c1003210() As String
            Get
                Return Me.c1003210Field
            End Get
            Set
                Me.c1003210Field = Value
            End Set
        End Property

        Public Property c1003211() As String
            Get
                Return Me.c1003211Field
            End Get
            Set
                Me.c1003211Field = Value
            End Set
        End Property

        Public Property c1003214() As c1003214
            Get
                Return Me.c1003214Field
            End Get
            Set
                Me.c1003214Field = Value
            End Set
        End Property
    End Class

End Namespace
