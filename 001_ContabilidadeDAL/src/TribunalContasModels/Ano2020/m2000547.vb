' Stands in for the public contracts situation map (m2000547, 2020) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2020

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m2000547

        Private s371000854Field As m2000547Registo()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s371000854() As m2000547Registo()
            Get
                Return Me.s371000854Field
            End Get
            Set
                Me.s371000854Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m2000547Registo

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
    End Class

End Namespace
