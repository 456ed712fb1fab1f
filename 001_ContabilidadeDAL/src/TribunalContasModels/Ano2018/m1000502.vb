' Stands in for the bank reconciliations summary map (m1000502) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1000502

        Private s271001474Field As m1000502Registo()

        Private s271002655Field As m1000502S271002655

        Private s271002656Field As m1000502Registo1()

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo", IsNullable:=False)>
        Public Property s271001474() As m1000502Registo()
            Get
                Return Me.s271001474Field
            End Get
            Set
                Me.s271001474Field = Value
            End Set
        End Property

        Public Property s271002655() As m1000502S271002655
            Get
                Return Me.s271002655Field
            End Get
            Set
                Me.s271002655Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlArrayItemAttribute("Registo1", IsNullable:=False)>
        Public Property s271002656() As m1000502Registo1()
            Get
                Return Me.s271002656Field
            End Get
            Set
                Me.s271002656Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000502Registo

        Private c2035Field As String

        Private c2036Field As String

        Private c1003322Field As Decimal

        Private c1003323Field As Decimal

        Private c1003324Field As Decimal

        Private c1003325Field As Decimal

        Public Property c2035() As String
            Get
                Return Me.c2035Field
            End Get
            Set
                Me.c2035Field = Value
            End Set
        End Property

        Public Property c2036() As String
            Get
                Return Me.c2036Field
            End Get
            Set
                Me.c2036Field = Value
            End Set
        End Property

        Public Property c1003322() As Decimal
            Get
                Return Me.c1003322Field
            End Get
            Set
                Me.c1003322Field = Value
            End Set
        End Property

        Public Property c1003323() As Decimal
            Get
                Return Me.c1003323Field
            End Get
            Set
                Me.c1003323Field = Value
            End Set
        End Property

        Public Property c1003324() As Decimal
            Get
                Return Me.c1003324Field
            End Get
            Set
                Me.c1003324Field = Value
            End Set
        End Property

        Public Property c1003325() As Decimal
            Get
                Return Me.c1003325Field
            End Get
            Set
                Me.c1003325Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000502S271002655

        Private c1002462Field As Decimal

        Private c1002462SpecifiedField As Boolean

        Public Property c1002462() As Decimal
            Get
                Return Me.c1002462Field
            End Get
            Set
                Me.c1002462Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1002462Specified() As Boolean
            Get
                Return Me.c1002462SpecifiedField
            End Get
            Set
                Me.c1002462SpecifiedField = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1000502Registo1

        Private c2035Field As String

        Private c2036Field As String

        Private c1003322Field As Decimal

        Private c1003323Field As Decimal

        Private c1003324Field As Decimal

        Private c1003325Field As Decimal

        Public Property c2035() As String
            Get
                Return Me.c2035Field
            End Get
            Set
                Me.c2035Field = Value
            End Set
        End Property

        Public Property c2036() As String
            Get
                Return Me.c2036Field
            End Get
            Set
                Me.c2036Field = Value
            End Set
        End Property

        Public Property c1003322() As Decimal
            Get
                Return Me.c1003322Field
            End Get
            Set
                Me.c1003322Field = Value
            End Set
        End Property

        Public Property c1003323() As Decimal
            Get
                Return Me.c1003323Field
            End Get
            Set
                Me.c1003323Field = Value
            End Set
        End Property

        Public Property c1003324() As Decimal
            Get
                Return Me.c1003324Field
            End Get
            Set
                Me.c1003324Field = Value
            End Set
        End Property

        Public Property c1003325() As Decimal
            Get
                Return Me.c1003325Field
            End Get
            Set
                Me.c1003325Field = Value
            End Set
        End Property
    End Class

End Namespace
