' Stands in for the transfers and subsidies received map (m1000492) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c2002719

        <System.Xml.Serialization.XmlEnumAttribute("4")>
        Item4
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c2002720

        <System.Xml.Serialization.XmlEnumAttribute("4")>
        Item4
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003169

        <System.Xml.Serialization.XmlEnumAttribute("4")>
        Item4
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000492

        Private s271000831Field As m1000492Registo()

        Private s271000832Field As m1000492Registo1()

        Private s271001472Field As m1000492Registo2()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000831() As m1000492Registo()
            Get
                Return Me.s271000831Field
            End Get
            Set
                Me.s271000831Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo1", IsNullable:=False)>
        Public Property s271000832() As m1000492Registo1()
            Get
                Return Me.s271000832Field
            End Get
            Set
                Me.s271000832Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo2", IsNullable:=False)>
        Public Property s271001472() As m1000492Registo2()
            Get
                Return Me.s271001472Field
            End Get
            Set
                Me.s271001472Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000492Registo

        Private c2002719Field As c2002719

        Private c1003170Field As String

        Private c1003171Field As String

        Private c1003172Field As String

        Private c1003173Field As Decimal

        Private c1003174Field As Decimal

        Private c1003175Field As Decimal

        Private c1003176Field As Decimal

        Private c1003177Field As String

        Public Property c2002719() As c2002719
            Get
                Return Me.c2002719Field
            End Get
            Set
                Me.c2002719Field = Value
            End Set
        End Property

        Public Property c1003170() As String
            Get
                Return Me.c1003170Field
            End Get
            Set
                Me.c1003170Field = Value
            End Set
        End Property

        Public Property c1003171() As String
            Get
                Return Me.c1003171Field
            End Get
            Set
                Me.c1003171Field = Value
            End Set
        End Property

        Public Property c1003172() As String
            Get
                Return Me.c1003172Field
            End Get
            Set
                Me.c1003172Field = Value
            End Set
        End Property

        Public Property c1003173() As Decimal
            Get
                Return Me.c1003173Field
            End Get
            Set
                Me.c1003173Field = Value
            End Set
        End Property

        Public Property c1003174() As Decimal
            Get
                Return Me.c1003174Field
            End Get
            Set
                Me.c1003174Field = Value
            End Set
        End Property

        Public Property c1003175() As Decimal
            Get
                Return Me.c1003175Field
            End Get
            Set
                Me.c1003175Field = Value
            End Set
        End Property

        Public Property c1003176() As Decimal
            Get
                Return Me.c1003176Field
            End Get
            Set
                Me.c1003176Field = Value
            End Set
        End Property

        Public Property c1003177() As String
            Get
                Return Me.c1003177Field
            End Get
            Set
                Me.c1003177Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000492Registo1

        Private c2002720Field As c2002720

        Private c1003170Field As String

        Private c1003171Field As String

        Private c1003172Field As String

        Private c1003173Field As Decimal

        Private c1003174Field As Decimal

        Private c1003175Field As Decimal

        Private c1003176Field As Decimal

        Private c1003177Field As String

        Public Property c2002720() As c2002720
            Get
                Return Me.c2002720Field
            End Get
            Set
                Me.c2002720Field = Value
            End Set
        End Property

        Public Property c1003170() As String
            Get
                Return Me.c1003170Field
            End Get
            Set
                Me.c1003170Field = Value
            End Set
        End Property

        Public Property c1003171() As String
            Get
                Return Me.c1003171Field
            End Get
            Set
                Me.c1003171Field = Value
            End Set
        End Property

        Public Property c1003172() As String
            Get
                Return Me.c1003172Field
            End Get
            Set
                Me.c1003172Field = Value
            End Set
        End Property

        Public Property c1003173() As Decimal
            Get
                Return Me.c1003173Field
            End Get
            Set
                Me.c1003173Field = Value
            End Set
        End Property

        Public Property c1003174() As Decimal
            Get
                Return Me.c1003174Field
            End Get
            Set
                Me.c1003174Field = Value
            End Set
        End Property

        Public Property c1003175() As Decimal
            Get
                Return Me.c1003175Field
            End Get
            Set
                Me.c1003175Field = Value
            End Set
        End Property

        Public Property c1003176() As Decimal
            Get
                Return Me.c1003176Field
            End Get
            Set
                Me.c1003176Field = Value
            End Set
        End Property

        Public Property c1003177() As String
            Get
                Return Me.c1003177Field
            End Get
            Set
                Me.c1003177Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000492Registo2

        Private c1003169Field As c1003169

        Private c1003170Field As String

        Private c1003171Field As String

        Private c1003172Field As String

        Private c1003173Field As Decimal

        Private c1003174Field As Decimal

        Private c1003175Field As Decimal

        Private c1003176Field As Decimal

        Private c1003177Field As String

        Public Property c1003169() As c1003169
            Get
                Return Me.c1003169Field
            End Get
            Set
                Me.c1003169Field = Value
            End Set
        End Property

        Public Property c1003170() As String
            Get
                Return Me.c1003170Field
            End Get
            Set
                Me.c1003170Field = Value
            End Set
        End Property

        Public Property c1003171() As String
            Get
                Return Me.c1003171Field
            End Get
            Set
                Me.c1003171Field = Value
            End Set
        End Property

        Public Property c1003172() As String
            Get
                Return Me.c1003172Field
            End Get
            Set
                Me.c1003172Field = Value
            End Set
        End Property

        Public Property c1003173() As Decimal
            Get
                Return Me.c1003173Field
            End Get
            Set
                Me.c1003173Field = Value
            End Set
        End Property

        Public Property c1003174() As Decimal
            Get
                Return Me.c1003174Field
            End Get
            Set
                Me.c1003174Field = Value
            End Set
        End Property

        Public Property c1003175() As Decimal
            Get
                Return Me.c1003175Field
            End Get
            Set
                Me.c1003175Field = Value
            End Set
        End Property

        Public Property c1003176() As Decimal
            Get
                Return Me.c1003176Field
            End Get
            Set
                Me.c1003176Field = Value
            End Set
        End Property

        Public Property c1003177() As String
            Get
                Return Me.c1003177Field
            End Get
            Set
                Me.c1003177Field = Value
            End Set
        End Property
    End Class

End Namespace
