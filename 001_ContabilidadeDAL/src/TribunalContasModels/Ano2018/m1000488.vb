' Stands in for the treasury operations map (m1000488) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003535

        <System.Xml.Serialization.XmlEnumAttribute("10")>
        _10

        <System.Xml.Serialization.XmlEnumAttribute("11")>
        _11

        <System.Xml.Serialization.XmlEnumAttribute("12")>
        _12

        <System.Xml.Serialization.XmlEnumAttribute("13")>
        _13

        <System.Xml.Serialization.XmlEnumAttribute("14")>
        _14

        <System.Xml.Serialization.XmlEnumAttribute("15")>
        _15

        <System.Xml.Serialization.XmlEnumAttribute("16")>
        _16

        <System.Xml.Serialization.XmlEnumAttribute("17")>
        _17

        <System.Xml.Serialization.XmlEnumAttribute("18")>
        _18

        <System.Xml.Serialization.XmlEnumAttribute("19")>
        _19

        <System.Xml.Serialization.XmlEnumAttribute("20")>
        _20

        <System.Xml.Serialization.XmlEnumAttribute("21")>
        _21

        <System.Xml.Serialization.XmlEnumAttribute("22")>
        _22
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000488

        Private s271000827Field As m1000488Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000827() As m1000488Registo()
            Get
                Return Me.s271000827Field
            End Get
            Set
                Me.s271000827Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000488Registo

        Private c1003535Field As c1003535

        Private c1003151Field As Decimal

        Private c1003152Field As Decimal

        Private c1003153Field As Decimal

        Private c1003154Field As Decimal

        Public Property c1003535() As c1003535
            Get
                Return Me.c1003535Field
            End Get
            Set
                Me.c1003535Field = Value
            End Set
        End Property

        Public Property c1003151() As Decimal
            Get
                Return Me.c1003151Field
            End Get
            Set
                Me.c1003151Field = Value
            End Set
        End Property

        Public Property c1003152() As Decimal
            Get
                Return Me.c1003152Field
            End Get
            Set
                Me.c1003152Field = Value
            End Set
        End Property

        Public Property c1003153() As Decimal
            Get
                Return Me.c1003153Field
            End Get
            Set
                Me.c1003153Field = Value
            End Set
        End Property

        Public Property c1003154() As Decimal
            Get
                Return Me.c1003154Field
            End Get
            Set
                Me.c1003154Field = Value
            End Set
        End Property
    End Class

End Namespace
