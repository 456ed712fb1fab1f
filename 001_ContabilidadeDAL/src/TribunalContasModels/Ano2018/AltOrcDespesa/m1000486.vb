' Stands in for the budget expenditure changes map (m1000486) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018.AltOrcDespesa

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003204

        <System.Xml.Serialization.XmlEnumAttribute("D1")>
        D1

        <System.Xml.Serialization.XmlEnumAttribute("D1.1")>
        D1_1

        <System.Xml.Serialization.XmlEnumAttribute("D1.2")>
        D1_2

        <System.Xml.Serialization.XmlEnumAttribute("D1.3")>
        D1_3

        <System.Xml.Serialization.XmlEnumAttribute("D2")>
        D2

        <System.Xml.Serialization.XmlEnumAttribute("D3")>
        D3

        <System.Xml.Serialization.XmlEnumAttribute("D4")>
        D4

        <System.Xml.Serialization.XmlEnumAttribute("D4.1")>
        D4_1

        <System.Xml.Serialization.XmlEnumAttribute("D4.1.1")>
        D4_1_1

        <System.Xml.Serialization.XmlEnumAttribute("D4.1.2")>
        D4_1_2

        <System.Xml.Serialization.XmlEnumAttribute("D4.1.3")>
        D4_1_3

        <System.Xml.Serialization.XmlEnumAttribute("D4.1.4")>
        D4_1_4

        <System.Xml.Serialization.XmlEnumAttribute("D4.1.5")>
        D4_1_5

        <System.Xml.Serialization.XmlEnumAttribute("D4.2")>
        D4_2

        <System.Xml.Serialization.XmlEnumAttribute("D4.3")>
        D4_3

        <System.Xml.Serialization.XmlEnumAttribute("D4.4")>
        D4_4

        <System.Xml.Serialization.XmlEnumAttribute("D5")>
        D5

        <System.Xml.Serialization.XmlEnumAttribute("D6")>
        D6

        <System.Xml.Serialization.XmlEnumAttribute("D7")>
        D7

        <System.Xml.Serialization.XmlEnumAttribute("D8")>
        D8

        <System.Xml.Serialization.XmlEnumAttribute("D8.1")>
        D8_1

        <System.Xml.Serialization.XmlEnumAttribute("D8.1.1")>
        D8_1_1

        <System.Xml.Serialization.XmlEnumAttribute("D8.1.2")>
        D8_1_2

        <System.Xml.Serialization.XmlEnumAttribute("D8.1.3")>
        D8_1_3

        <System.Xml.Serialization.XmlEnumAttribute("D8.1.4")>
        D8_1_4

        <System.Xml.Serialization.XmlEnumAttribute("D8.1.5")>
        D8_1_5

        <System.Xml.Serialization.XmlEnumAttribute("D8.2")>
        D8_2

        <System.Xml.Serialization.XmlEnumAttribute("D8.3")>
        D8_3

        <System.Xml.Serialization.XmlEnumAttribute("D8.4")>
        D8_4

        <System.Xml.Serialization.XmlEnumAttribute("D9")>
        D9

        <System.Xml.Serialization.XmlEnumAttribute("D10")>
        D10

        <System.Xml.Serialization.XmlEnumAttribute("D11")>
        D11
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003197

        M

        P
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000486

        Private s271000840Field As m1000486Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000840() As m1000486Registo()
            Get
                Return Me.s271000840Field
            End Get
            Set
                Me.s271000840Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000486Registo

        Private c1003197Field As c1003197

        Private c1003203Field As String

        Private c1003204Field As c1003204

        Private c1003205Field As Decimal

        Private c1003206Field As Decimal

        Private c1003207Field As Decimal

        Private c1003208Field As Decimal

        Private c1003209Field As Decimal

        Public Property c1003197() As c1003197
            Get
                Return Me.c1003197Field
            End Get
            Set
                Me.c1003197Field = Value
            End Set
        End Property

        Public Property c1003203() As String
            Get
                Return Me.c1003203Field
            End Get
            Set
                Me.c1003203Field = Value
            End Set
        End Property

        Public Property c1003204() As c1003204
            Get
                Return Me.c1003204Field
            End Get
            Set
                Me.c1003204Field = Value
            End Set
        End Property

        Public Property c1003205() As Decimal
            Get
                Return Me.c1003205Field
            End Get
            Set
                Me.c1003205Field = Value
            End Set
        End Property

        Public Property c1003206() As Decimal
            Get
                Return Me.c1003206Field
            End Get
            Set
                Me.c1003206Field = Value
            End Set
        End Property

        Public Property c1003207() As Decimal
            Get
                Return Me.c1003207Field
            End Get
            Set
                Me.c1003207Field = Value
            End Set
        End Property

        Public Property c1003208() As Decimal
            Get
                Return Me.c1003208Field
            End Get
            Set
                Me.c1003208Field = Value
            End Set
        End Property

        Public Property c1003209() As Decimal
            Get
                Return Me.c1003209Field
            End Get
            Set
                Me.c1003209Field = Value
            End Set
        End Property
    End Class

End Namespace
