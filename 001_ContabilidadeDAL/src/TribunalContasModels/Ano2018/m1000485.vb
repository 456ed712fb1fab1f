' Stands in for the budget revenue changes map (m1000485) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003196

        <System.Xml.Serialization.XmlEnumAttribute("R1")>
        R1

        <System.Xml.Serialization.XmlEnumAttribute("R1.1")>
        R1_1

        <System.Xml.Serialization.XmlEnumAttribute("R1.2")>
        R1_2

        <System.Xml.Serialization.XmlEnumAttribute("R2")>
        R2

        <System.Xml.Serialization.XmlEnumAttribute("R3")>
        R3

        <System.Xml.Serialization.XmlEnumAttribute("R4")>
        R4

        <System.Xml.Serialization.XmlEnumAttribute("R5")>
        R5

        <System.Xml.Serialization.XmlEnumAttribute("R5.1")>
        R5_1

        <System.Xml.Serialization.XmlEnumAttribute("R5.1.1")>
        R5_1_1

        <System.Xml.Serialization.XmlEnumAttribute("R5.1.2")>
        R5_1_2

        <System.Xml.Serialization.XmlEnumAttribute("R5.1.3")>
        R5_1_3

        <System.Xml.Serialization.XmlEnumAttribute("R5.1.4")>
        R5_1_4

        <System.Xml.Serialization.XmlEnumAttribute("R5.1.5")>
        R5_1_5

        <System.Xml.Serialization.XmlEnumAttribute("R5.2")>
        R5_2

        <System.Xml.Serialization.XmlEnumAttribute("R5.3")>
        R5_3

        <System.Xml.Serialization.XmlEnumAttribute("R6")>
        R6

        <System.Xml.Serialization.XmlEnumAttribute("R7")>
        R7

        <System.Xml.Serialization.XmlEnumAttribute("R8")>
        R8

        <System.Xml.Serialization.XmlEnumAttribute("R9")>
        R9

        <System.Xml.Serialization.XmlEnumAttribute("R9.1")>
        R9_1

        <System.Xml.Serialization.XmlEnumAttribute("R9.1.1")>
        R9_1_1

        <System.Xml.Serialization.XmlEnumAttribute("R9.1.2")>
        R9_1_2

        <System.Xml.Serialization.XmlEnumAttribute("R9.1.3")>
        R9_1_3

        <System.Xml.Serialization.XmlEnumAttribute("R9.1.4")>
        R9_1_4

        <System.Xml.Serialization.XmlEnumAttribute("R9.1.5")>
        R9_1_5

        <System.Xml.Serialization.XmlEnumAttribute("R9.2")>
        R9_2

        <System.Xml.Serialization.XmlEnumAttribute("R9.3")>
        R9_3

        <System.Xml.Serialization.XmlEnumAttribute("R10")>
        R10

        <System.Xml.Serialization.XmlEnumAttribute("R11")>
        R11

        <System.Xml.Serialization.XmlEnumAttribute("R12")>
        R12

        <System.Xml.Serialization.XmlEnumAttribute("R13")>
        R13

        <System.Xml.Serialization.XmlEnumAttribute("R14")>
        R14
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
    Partial Public Class m1000485

        Private s271000836Field As m1000485Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000836() As m1000485Registo()
            Get
                Return Me.s271000836Field
            End Get
            Set
                Me.s271000836Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000485Registo

        Private c1003196Field As c1003196

        Private c1003197Field As c1003197

        Private c1003198Field As Decimal

        Private c1003199Field As Decimal

        Private c1003200Field As Decimal

        Private c1003201Field As Decimal

        Private c1003202Field As Decimal

        Private c1003203Field As String

        Public Property c1003196() As c1003196
            Get
                Return Me.c1003196Field
            End Get
            Set
                Me.c1003196Field = Value
            End Set
        End Property

        Public Property c1003197() As c1003197
            Get
                Return Me.c1003197Field
            End Get
            Set
                Me.c1003197Field = Value
            End Set
        End Property

        Public Property c1003198() As Decimal
            Get
                Return Me.c1003198Field
            End Get
            Set
                Me.c1003198Field = Value
            End Set
        End Property

        Public Property c1003199() As Decimal
            Get
                Return Me.c1003199Field
            End Get
            Set
                Me.c1003199Field = Value
            End Set
        End Property

        Public Property c1003200() As Decimal
            Get
                Return Me.c1003200Field
            End Get
            Set
                Me.c1003200Field = Value
            End Set
        End Property

        Public Property c1003201() As Decimal
            Get
                Return Me.c1003201Field
            End Get
            Set
                Me.c1003201Field = Value
            End Set
        End Property

        Public Property c1003202() As Decimal
            Get
                Return Me.c1003202Field
            End Get
            Set
                Me.c1003202Field = Value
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
    End Class

End Namespace
