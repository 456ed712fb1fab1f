' Stands in for the financial statements officers map (m1000627) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003213

        <System.Xml.Serialization.XmlEnumAttribute("0")>
        Item0

        <System.Xml.Serialization.XmlEnumAttribute("1")>
        Item1

        <System.Xml.Serialization.XmlEnumAttribute("2")>
        Item2
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000627

        Private s271000841Field As m1000627Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000841() As m1000627Registo()
            Get
                Return Me.s271000841Field
            End Get
            Set
                Me.s271000841Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000627Registo

        Private c1003210Field As String

        Private c1003211Field As String

        Private c1003213Field As c1003213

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

        Public Property c1003213() As c1003213
            Get
                Return Me.c1003213Field
            End Get
            Set
                Me.c1003213Field = Value
            End Set
        End Property
    End Class

End Namespace
