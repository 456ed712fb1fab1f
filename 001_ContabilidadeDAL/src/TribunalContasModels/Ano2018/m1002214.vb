' Stands in for the cash and deposits breakdown map (m1002214) export of the Court of Auditors: XML-serializable model of the map, written from its callers.
Imports System.Xml.Serialization

Namespace Global.TribunalContasModels.Ano2018

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True),
     System.Xml.Serialization.XmlRootAttribute(IsNullable:=False)>
    Partial Public Class m1002214

        Private s271002662Field As m1002214S271002662

        Public Property s271002662() As m1002214S271002662
            Get
                Return Me.s271002662Field
            End Get
            Set
                Me.s271002662Field = Value
            End Set
        End Property
    End Class

    <System.SerializableAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True)>
    Partial Public Class m1002214S271002662

        Private c1003494Field As Decimal

        Private c1003494SpecifiedField As Boolean

        Private c1003495Field As Decimal

        Private c1003495SpecifiedField As Boolean

        Private c1003496Field As Decimal

        Private c1003496SpecifiedField As Boolean

        Private c1003497Field As Decimal

        Private c1003497SpecifiedField As Boolean

        Private c1003498Field As Decimal

        Private c1003498SpecifiedField As Boolean

        Private c1003499Field As Decimal

        Private c1003499SpecifiedField As Boolean

        Private c1003500Field As Decimal

        Private c1003500SpecifiedField As Boolean

        Private c1003501Field As Decimal

        Private c1003501SpecifiedField As Boolean

        Public Property c1003494() As Decimal
            Get
                Return Me.c1003494Field
            End Get
            Set
                Me.c1003494Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003494Specified() As Boolean
            Get
                Return Me.c1003494SpecifiedField
            End Get
            Set
                Me.c1003494SpecifiedField = Value
            End Set
        End Property

        Public Property c1003495() As Decimal
            Get
                Return Me.c1003495Field
            End Get
            Set
                Me.c1003495Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003495Specified() As Boolean
            Get
                Return Me.c1003495SpecifiedField
            End Get
            Set
                Me.c1003495SpecifiedField = Value
            End Set
        End Property

        Public Property c1003496() As Decimal
            Get
                Return Me.c1003496Field
            End Get
            Set
                Me.c1003496Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003496Specified() As Boolean
            Get
                Return Me.c1003496SpecifiedField
            End Get
            Set
                Me.c1003496SpecifiedField = Value
            End Set
        End Property

        Public Property c1003497() As Decimal
            Get
                Return Me.c1003497Field
            End Get
            Set
                Me.c1003497Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003497Specified() As Boolean
            Get
                Return Me.c1003497SpecifiedField
            End Get
            Set
                Me.c1003497SpecifiedField = Value
            End Set
        End Property

        Public Property c1003498() As Decimal
            Get
                Return Me.c1003498Field
            End Get
            Set
                Me.c1003498Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003498Specified() As Boolean
            Get
                Return Me.c1003498SpecifiedField
            End Get
            Set
                Me.c1003498SpecifiedField = Value
            End Set
        End Property

        Public Property c1003499() As Decimal
            Get
                Return Me.c1003499Field
            End Get
            Set
                Me.c1003499Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003499Specified() As Boolean
            Get
                Return Me.c1003499SpecifiedField
            End Get
            Set
                Me.c1003499SpecifiedField = Value
            End Set
        End Property

        Public Property c1003500() As Decimal
            Get
                Return Me.c1003500Field
            End Get
            Set
                Me.c1003500Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003500Specified() As Boolean
            Get
                Return Me.c1003500SpecifiedField
            End Get
            Set
                Me.c1003500SpecifiedField = Value
            End Set
        End Property

        Public Property c1003501() As Decimal
            Get
                Return Me.c1003501Field
            End Get
            Set
                Me.c1003501Field = Value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property c1003501Specified() As Boolean
            Get
                Return Me.c1003501SpecifiedField
            End Get
            Set
                Me.c1003501SpecifiedField = Value
            End Set
        End Property
    End Class

End Namespace
