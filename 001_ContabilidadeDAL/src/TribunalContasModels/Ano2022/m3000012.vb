' Stands in for the public contracts situation map (m3000012, 2022) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2022

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c1003468

        <System.Xml.Serialization.XmlEnumAttribute("205")>
        _205

        <System.Xml.Serialization.XmlEnumAttribute("206")>
        _206

        <System.Xml.Serialization.XmlEnumAttribute("209")>
        _209

        <System.Xml.Serialization.XmlEnumAttribute("213")>
        _213

        <System.Xml.Serialization.XmlEnumAttribute("216")>
        _216

        <System.Xml.Serialization.XmlEnumAttribute("219")>
        _219

        <System.Xml.Serialization.XmlEnumAttribute("220")>
        _220

        <System.Xml.Serialization.XmlEnumAttribute("3000005")>
        _3000005

        <System.Xml.Serialization.XmlEnumAttribute("3000006")>
        _3000006
    End Enum

    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Public Enum c3000022

        <System.Xml.Serialization.XmlEnumAttribute("202")>
        _202

        <System.Xml.Serialization.XmlEnumAttribute("203")>
        _203

        <System.Xml.Serialization.XmlEnumAttribute("205")>
        _205

        <System.Xml.Serialization.XmlEnumAttribute("206")>
        _206

        <System.Xml.Serialization.XmlEnumAttribute("211")>
        _211

        <System.Xml.Serialization.XmlEnumAttribute("214")>
        _214
    End Enum

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m3000012

        Private s400000078Field As m3000012Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s400000078() As m3000012Registo()
            Get
                Return Me.s400000078Field
            End Get
            Set
                Me.s400000078Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m3000012Registo

        Private c1001128Field As String

        Private c1001129Field As Date

        Private c1001133Field As String

        Private c1001134Field As Date

        Private c1001135Field As Date

        Private c1001148Field As String

        Private c1001229Field As String

        Private c1001230Field As String

        Private c2002767Field As Decimal

        Private c2002768Field As Decimal

        Private c2002769Field As Decimal

        Private c2002770Field As Decimal

        Private c2002771Field As Decimal

        Private c2002772Field As Decimal

        Private c2002773Field As Decimal

        Private c2002774Field As Decimal

        Private c2002775Field As Decimal

        Private c2002776Field As Decimal

        Private c2002777Field As Decimal

        Private c2002778Field As Decimal

        Private c1003468Field As c1003468

        Private c3000017Field As Date

        Private c3000021Field As String

        Private c3000022Field As c3000022

        Private c3000031Field As Decimal

        Private c3000032Field As Decimal

        Private c3000033Field As Decimal

        Private c3000034Field As String

        Private c3000035Field As String

        Public Property c1001128() As String
            Get
                Return Me.c1001128Field
            End Get
            Set
                Me.c1001128Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property c1001129() As Date
            Get
                Return Me.c1001129Field
            End Get
            Set
                Me.c1001129Field = Value
            End Set
        End Property

        Public Property c1001133() As String
            Get
                Return Me.c1001133Field
            End Get
            Set
                Me.c1001133Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property c1001134() As Date
            Get
                Return Me.c1001134Field
            End Get
            Set
                Me.c1001134Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property c1001135() As Date
            Get
                Return Me.c1001135Field
            End Get
            Set
                Me.c1001135Field = Value
            End Set
        End Property

        Public Property c1001148() As String
            Get
                Return Me.c1001148Field
            End Get
            Set
                Me.c1001148Field = Value
            End Set
        End Property

        Public Property c1001229() As String
            Get
                Return Me.c1001229Field
            End Get
            Set
                Me.c1001229Field = Value
            End Set
        End Property

        Public Property c1001230() As String
            Get
                Return Me.c1001230Field
            End Get
            Set
                Me.c1001230Field = Value
            End Set
        End Property

        Public Property c2002767() As Decimal
            Get
                Return Me.c2002767Field
            End Get
            Set
                Me.c2002767Field = Value
            End Set
        End Property

        Public Property c2002768() As Decimal
            Get
                Return Me.c2002768Field
            End Get
            Set
                Me.c2002768Field = Value
            End Set
        End Property

        Public Property c2002769() As Decimal
            Get
                Return Me.c2002769Field
            End Get
            Set
                Me.c2002769Field = Value
            End Set
        End Property

        Public Property c2002770() As Decimal
            Get
                Return Me.c2002770Field
            End Get
            Set
                Me.c2002770Field = Value
            End Set
        End Property

        Public Property c2002771() As Decimal
            Get
                Return Me.c2002771Field
            End Get
            Set
                Me.c2002771Field = Value
            End Set
        End Property

        Public Property c2002772() As Decimal
            Get
                Return Me.c2002772Field
            End Get
            Set
                Me.c2002772Field = Value
            End Set
        End Property

        Public Property c2002773() As Decimal
            Get
                Return Me.c2002773Field
            End Get
            Set
                Me.c2002773Field = Value
            End Set
        End Property

        Public Property c2002774() As Decimal
            Get
                Return Me.c2002774Field
            End Get
            Set
                Me.c2002774Field = Value
            End Set
        End Property

        Public Property c2002775() As Decimal
            Get
                Return Me.c2002775Field
            End Get
            Set
                Me.c2002775Field = Value
            End Set
        End Property

        Public Property c2002776() As Decimal
            Get
                Return Me.c2002776Field
            End Get
            Set
                Me.c2002776Field = Value
            End Set
        End Property

        Public Property c2002777() As Decimal
            Get
                Return Me.c2002777Field
            End Get
            Set
                Me.c2002777Field = Value
            End Set
        End Property

        Public Property c2002778() As Decimal
            Get
                Return Me.c2002778Field
            End Get
            Set
                Me.c2002778Field = Value
            End Set
        End Property

        Public Property c1003468() As c1003468
            Get
                Return Me.c1003468Field
            End Get
            Set
                Me.c1003468Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(DataType:="date")>
        Public Property c3000017() As Date
            Get
                Return Me.c3000017Field
            End Get
            Set
                Me.c3000017Field = Value
            End Set
        End Property

        Public Property c3000021() As String
            Get
                Return Me.c3000021Field
            End Get
            Set
                Me.c3000021Field = Value
            End Set
        End Property

        Public Property c3000022() As c3000022
            Get
                Return Me.c3000022Field
            End Get
            Set
                Me.c3000022Field = Value
            End Set
        End Property

        Public Property c3000031() As Decimal
            Get
                Return Me.c3000031Field
            End Get
            Set
                Me.c3000031Field = Value
            End Set
        End Property

        Public Property c3000032() As Decimal
            Get
                Return Me.c3000032Field
            End Get
            Set
                Me.c3000032Field = Value
            End Set
        End Property

        Public Property c3000033() As Decimal
            Get
                Return Me.c3000033Field
            End Get
            Set
                Me.c3000033Field = Value
            End Set
        End Property

        Public Property c3000034() As String
            Get
                Return Me.c3000034Field
            End Get
            Set
                Me.c3000034Field = Value
            End Set
        End Property

        Public Property c3000035() As String
            Get
                Return Me.c3000035Field
            End Get
            Set
                Me.c3000035Field = Value
            End Set
        End Property
    End Class

End Namespace
