' Stands in for the transfers and subsidies granted map (m1000491) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c2002716

        <System.Xml.Serialization.XmlEnumAttribute("4")>
        Item4
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000491

        Private s271000828Field As m1000491Registo()

        Private s271000829Field As m1000491Registo1()

        Private s271000830Field As m1000491Registo2()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271000828() As m1000491Registo()
            Get
                Return Me.s271000828Field
            End Get
            Set
                Me.s271000828Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo1", IsNullable:=False)>
        Public Property s271000829() As m1000491Registo1()
            Get
                Return Me.s271000829Field
            End Get
            Set
                Me.s271000829Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo2", IsNullable:=False)>
        Public Property s271000830() As m1000491Registo2()
            Get
                Return Me.s271000830Field
            End Get
            Set
                Me.s271000830Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000491Registo

        Private c2002716Field As c2002716

        Private c1003156Field As String

        Private c1003157Field As String

        Private c1003158Field As String

        Private c1003159Field As Decimal

        Private c1003160Field As Decimal

        Private c1003161Field As Decimal

        Private c1003162Field As Decimal

        Private c1003163Field As Decimal

        Private c1003164Field As String

        Public Property c2002716() As c2002716
            Get
                Return Me.c2002716Field
            End Get
            Set
                Me.c2002716Field = Value
            End Set
        End Property

        Public Property c1003156() As String
            Get
                Return Me.c1003156Field
            End Get
            Set
                Me.c1003156Field = Value
            End Set
        End Property

        Public Property c1003157() As String
            Get
                Return Me.c1003157Field
            End Get
            Set
                Me.c1003157Field = Value
            End Set
        End Property

        Public Property c1003158() As String
            Get
                Return Me.c1003158Field
            End Get
            Set
                Me.c1003158Field = Value
            End Set
        End Property

        Public Property c1003159() As Decimal
            Get
                Return Me.c1003159Field
            End Get
            Set
                Me.c1003159Field = Value
            End Set
        End Property

        Public Property c1003160() As Decimal
            Get
                Return Me.c1003160Field
            End Get
            Set
                Me.c1003160Field = Value
            End Set
        End Property

        Public Property c1003161() As Decimal
            Get
                Return Me.c1003161Field
            End Get
            Set
                Me.c1003161Field = Value
            End Set
        End Property

        Public Property c1003162() As Decimal
            Get
                Return Me.c1003162Field
            End Get
            Set
                Me.c1003162Field = Value
            End Set
        End Property

        Public Property c1003163() As Decimal
            Get
                Return Me.c1003163Field
            End Get
            Set
                Me.c1003163Field = Value
            End Set
        End Property

        Public Property c1003164() As String
            Get
                Return Me.c1003164Field
            End Get
            Set
                Me.c1003164Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000491Registo1
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000491Registo2
    End Class

End Namespace
