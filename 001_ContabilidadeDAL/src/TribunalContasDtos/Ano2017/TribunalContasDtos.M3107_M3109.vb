' Form m3107 root and the m3108S4276/S4277 and m3109 sections for 2017 on, the same xsd-generated classes as in Namespace TribunalContasDtos (M3_DTOs.vb, DALIMAGENS.vb).
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace TribunalContasDtos.Ano2017
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=false)>  _
    Partial Public Class m3107
        
        Private s4259Field As m3107S4259
        
        Private s4260Field As m3107S4260
        
        Private s4261Field As m3107S4261
        
        Private s4262Field As m3107S4262
        
        Private s4263Field As m3107S4263
        
        Public Property s4259() As m3107S4259
            Get
                Return Me.s4259Field
            End Get
            Set
                Me.s4259Field = value
            End Set
        End Property
        
        Public Property s4260() As m3107S4260
            Get
                Return Me.s4260Field
            End Get
            Set
                Me.s4260Field = value
            End Set
        End Property
        
        Public Property s4261() As m3107S4261
            Get
                Return Me.s4261Field
            End Get
            Set
                Me.s4261Field = value
            End Set
        End Property
        
        Public Property s4262() As m3107S4262
            Get
                Return Me.s4262Field
            End Get
            Set
                Me.s4262Field = value
            End Set
        End Property
        
        Public Property s4263() As m3107S4263
            Get
                Return Me.s4263Field
            End Get
            Set
                Me.s4263Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://tempuri.org/XMLSchema.xsd")>
    Partial Public Class m3108S4276

        Private c1698Field As Decimal

        Private c1699Field As Decimal

        Private c1700Field As Decimal

        Private c1701Field As Decimal

        Private c1702Field As Decimal

        Private c1703Field As Decimal

        Private c1704Field As Decimal

        Private c1705Field As Decimal

        Private c1706Field As Decimal

        Private c1707Field As Decimal

        Private c1708Field As Decimal

        Private c1709Field As Decimal

        Private c1710Field As Decimal

        Private c1711Field As Decimal

        Private c1712Field As Decimal

        Private c1713Field As Decimal

        Private c1714Field As Decimal

        Private c1715Field As Decimal

        Private c1716Field As Decimal

        Private c1717Field As Decimal

        Private c1718Field As Decimal

        Private c1719Field As Decimal

        Private c1720Field As Decimal

        Private c1721Field As Decimal

        Private c1722Field As Decimal

        Private c1723Field As Decimal

        Private c1724Field As Decimal

        Private c1725Field As Decimal

        Private c1726Field As Decimal

        Private c1727Field As Decimal

        Private c1728Field As Decimal

        Private c1729Field As Decimal

        Private c1730Field As Decimal

        Private c1731Field As Decimal

        Private c1732Field As Decimal

        Private c1733Field As Decimal

        Private c1734Field As Decimal

        Private c1735Field As Decimal

        Private c2233Field As Decimal

        Private c1737Field As Decimal

        Private c2237Field As Decimal

        Private c2241Field As Decimal

        Private c1740Field As Decimal

        Private c1741Field As Decimal

        Private c1742Field As Decimal

        Private c1743Field As Decimal

        Private c2216Field As Decimal

        Private c1745Field As Decimal

        Private c1746Field As Decimal

        Private c1747Field As Decimal

        Private c1748Field As Decimal

        Private c1749Field As Decimal

        Private c1750Field As Decimal

        Private c1751Field As Decimal

        Private c1752Field As Decimal

        Private c1753Field As Decimal

        Private c1754Field As Decimal

        Public Property c1698 As Decimal
            Get
                ' On reading, a missing c1698 element leaves the cell at 0. An element with empty
                ' text makes Deserialize throw instead of yielding 0.
                Return c1698Field
            End Get
            Set(value As Decimal)
                ' The value is stored as given, with no rounding. For example, 0.125D is written
                ' as "0.125", not rounded to two places.
                c1698Field = value
            End Set
        End Property

        Public Property c1699 As Decimal
            Get
                Return c1699Field
            End Get
            Set(value As Decimal)
                c1699Field = value
            End Set
        End Property

        Public Property c1700 As Decimal
            Get
                Return c1700Field
            End Get
            Set(value As Decimal)
                c1700Field = value
            End Set
        End Property

        Public Property c1701 As Decimal
            Get
                Return c1701Field
            End Get
            Set(value As Decimal)
                c1701Field = value
            End Set
        End Property

        Public Property c1702 As Decimal
            Get
                Return c1702Field
            End Get
            Set(value As Decimal)
                c1702Field = value
            End Set
        End Property

        Public Property c1703 As Decimal
            Get
                Return c1703Field
            End Get
            Set(value As Decimal)
                c1703Field = value
            End Set
        End Property

        Public Property c1704 As Decimal
            Get
                Return c1704Field
            End Get
            Set(value As Decimal)
                c1704Field = value
            End Set
        End Property

        Public Property c1705 As Decimal
            Get
                Return c1705Field
            End Get
            Set(value As Decimal)
                c1705Field = value
            End Set
        End Property

        Public Property c1706 As Decimal
            Get
                Return c1706Field
            End Get
            Set(value As Decimal)
                c1706Field = value
            End Set
        End Property

        Public Property c1707 As Decimal
            Get
                Return c1707Field
            End Get
            Set(value As Decimal)
                c1707Field = value
            End Set
        End Property

        Public Property c1708 As Decimal
            Get
                Return c1708Field
            End Get
            Set(value As Decimal)
                c1708Field = value
            End Set
        End Property

        Public Property c1709 As Decimal
            Get
                Return c1709Field
            End Get
            Set(value As Decimal)
                c1709Field = value
            End Set
        End Property

        Public Property c1710 As Decimal
            Get
                Return c1710Field
            End Get
            Set(value As Decimal)
                c1710Field = value
            End Set
        End Property

        Public Property c1711 As Decimal
            Get
                Return c1711Field
            End Get
            Set(value As Decimal)
                c1711Field = value
            End Set
        End Property

        Public Property c1712 As Decimal
            Get
                Return c1712Field
            End Get
            Set(value As Decimal)
                c1712Field = value
            End Set
        End Property

        Public Property c1713 As Decimal
            Get
                Return c1713Field
            End Get
            Set(value As Decimal)
                c1713Field = value
            End Set
        End Property

        Public Property c1714 As Decimal
            Get
                Return c1714Field
            End Get
            Set(value As Decimal)
                c1714Field = value
            End Set
        End Property

        Public Property c1715 As Decimal
            Get
                Return c1715Field
            End Get
            Set(value As Decimal)
                c1715Field = value
            End Set
        End Property

        Public Property c1716 As Decimal
            Get
                Return c1716Field
            End Get
            Set(value As Decimal)
                c1716Field = value
            End Set
        End Property

        Public Property c1717 As Decimal
            Get
                Return c1717Field
            End Get
            Set(value As Decimal)
                c1717Field = value
            End Set
        End Property

        Public Property c1718 As Decimal
            Get
                Return c1718Field
            End Get
            Set(value As Decimal)
                c1718Field = value
            End Set
        End Property

        Public Property c1719 As Decimal
            Get
                Return c1719Field
            End Get
            Set(value As Decimal)
                c1719Field = value
            End Set
        End Property

        Public Property c1720 As Decimal
            Get
                Return c1720Field
            End Get
            Set(value As Decimal)
                c1720Field = value
            End Set
        End Property

        Public Property c1721 As Decimal
            Get
                Return c1721Field
            End Get
            Set(value As Decimal)
                c1721Field = value
            End Set
        End Property

        Public Property c1722 As Decimal
            Get
                Return c1722Field
            End Get
            Set(value As Decimal)
                c1722Field = value
            End Set
        End Property

        Public Property c1723 As Decimal
            Get
                Return c1723Field
            End Get
            Set(value As Decimal)
                c1723Field = value
            End Set
        End Property

        Public Property c1724 As Decimal
            Get
                Return c1724Field
            End Get
            Set(value As Decimal)
                c1724Field = value
            End Set
        End Property

        Public Property c1725 As Decimal
            Get
                Return c1725Field
            End Get
            Set(value As Decimal)
                c1725Field = value
            End Set
        End Property

        Public Property c1726 As Decimal
            Get
                Return c1726Field
            End Get
            Set(value As Decimal)
                c1726Field = value
            End Set
        End Property

        Public Property c1727 As Decimal
            Get
                Return c1727Field
            End Get
            Set(value As Decimal)
                c1727Field = value
            End Set
        End Property

        Public Property c1728 As Decimal
            Get
                Return c1728Field
            End Get
            Set(value As Decimal)
                c1728Field = value
            End Set
        End Property

        Public Property c1729 As Decimal
            Get
                Return c1729Field
            End Get
            Set(value As Decimal)
                c1729Field = value
            End Set
        End Property

        Public Property c1730 As Decimal
            Get
                Return c1730Field
            End Get
            Set(value As Decimal)
                c1730Field = value
            End Set
        End Property

        Public Property c1731 As Decimal
            Get
                Return c1731Field
            End Get
            Set(value As Decimal)
                c1731Field = value
            End Set
        End Property

        Public Property c1732 As Decimal
            Get
                Return c1732Field
            End Get
            Set(value As Decimal)
                c1732Field = value
            End Set
        End Property

        Public Property c1733 As Decimal
            Get
                Return c1733Field
            End Get
            Set(value As Decimal)
                c1733Field = value
            End Set
        End Property

        Public Property c1734 As Decimal
            Get
                Return c1734Field
            End Get
            Set(value As Decimal)
                c1734Field = value
            End Set
        End Property

        Public Property c1735 As Decimal
            Get
                Return c1735Field
            End Get
            Set(value As Decimal)
                c1735Field = value
            End Set
        End Property

        Public Property c2233 As Decimal
            Get
                ' The element is written as c2233 between c1735 and c1737.
                Return c2233Field
            End Get
            Set(value As Decimal)
                c2233Field = value
            End Set
        End Property

        Public Property c1737 As Decimal
            Get
                Return c1737Field
            End Get
            Set(value As Decimal)
                c1737Field = value
            End Set
        End Property

        Public Property c2237 As Decimal
            Get
                Return c2237Field
            End Get
            Set(value As Decimal)
                c2237Field = value
            End Set
        End Property

        Public Property c2241 As Decimal
            Get
                Return c2241Field
            End Get
            Set(value As Decimal)
                c2241Field = value
            End Set
        End Property

        Public Property c1740 As Decimal
            Get
                Return c1740Field
            End Get
            Set(value As Decimal)
                c1740Field = value
            End Set
        End Property

        Public Property c1741 As Decimal
            Get
                Return c1741Field
            End Get
            Set(value As Decimal)
                c1741Field = value
            End Set
        End Property

        Public Property c1742 As Decimal
            Get
                Return c1742Field
            End Get
            Set(value As Decimal)
                c1742Field = value
            End Set
        End Property

        Public Property c1743 As Decimal
            Get
                Return c1743Field
            End Get
            Set(value As Decimal)
                c1743Field = value
            End Set
        End Property

        Public Property c2216 As Decimal
            Get
                ' The element is written as c2216 between c1743 and c1745.
                Return c2216Field
            End Get
            Set(value As Decimal)
                c2216Field = value
            End Set
        End Property

        Public Property c1745 As Decimal
            Get
                Return c1745Field
            End Get
            Set(value As Decimal)
                c1745Field = value
            End Set
        End Property

        Public Property c1746 As Decimal
            Get
                Return c1746Field
            End Get
            Set(value As Decimal)
                c1746Field = value
            End Set
        End Property

        Public Property c1747 As Decimal
            Get
                Return c1747Field
            End Get
            Set(value As Decimal)
                c1747Field = value
            End Set
        End Property

        Public Property c1748 As Decimal
            Get
                Return c1748Field
            End Get
            Set(value As Decimal)
                c1748Field = value
            End Set
        End Property

        Public Property c1749 As Decimal
            Get
                Return c1749Field
            End Get
            Set(value As Decimal)
                c1749Field = value
            End Set
        End Property

        Public Property c1750 As Decimal
            Get
                Return c1750Field
            End Get
            Set(value As Decimal)
                c1750Field = value
            End Set
        End Property

        Public Property c1751 As Decimal
            Get
                Return c1751Field
            End Get
            Set(value As Decimal)
                c1751Field = value
            End Set
        End Property

        Public Property c1752 As Decimal
            Get
                Return c1752Field
            End Get
            Set(value As Decimal)
                c1752Field = value
            End Set
        End Property

        Public Property c1753 As Decimal
            Get
                Return c1753Field
            End Get
            Set(value As Decimal)
                c1753Field = value
            End Set
        End Property

        Public Property c1754 As Decimal
            Get
                Return c1754Field
            End Get
            Set(value As Decimal)
                c1754Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Partial Public Class m3108S4277
        Private c2128Field As Decimal

        Private c2129Field As Decimal

        Private c2130Field As Decimal

        Private c2131Field As Decimal

        Private c2132Field As Decimal

        Private c2133Field As Decimal

        Private c2134Field As Decimal

        Private c2135Field As Decimal

        Private c2136Field As Decimal

        Private c2137Field As Decimal

        Private c2138Field As Decimal

        Private c2139Field As Decimal

        Private c2140Field As Decimal

        Private c2141Field As Decimal

        Private c2142Field As Decimal

        Private c2143Field As Decimal

        Private c2144Field As Decimal

        Private c2145Field As Decimal

        Private c2146Field As Decimal

        Private c2147Field As Decimal

        Private c2148Field As Decimal

        Private c2149Field As Decimal

        Private c2150Field As Decimal

        Private c2151Field As Decimal

        Private c2152Field As Decimal

        Private c2153Field As Decimal

        Private c2154Field As Decimal

        Private c2155Field As Decimal

        Private c2156Field As Decimal

        Private c2157Field As Decimal

        Private c2158Field As Decimal

        Private c2159Field As Decimal

        Private c2160Field As Decimal

        Private c2161Field As Decimal

        Private c2162Field As Decimal

        Private c2163Field As Decimal

        Private c2164Field As Decimal

        Private c2165Field As Decimal

        Private c2234Field As Decimal

        Private c2167Field As Decimal

        Private c2238Field As Decimal

        Private c1000132Field As Decimal

        Private c2170Field As Decimal

        Private c2171Field As Decimal

        Private c2172Field As Decimal

        Private c2173Field As Decimal

        Private c2217Field As Decimal

        Private c2175Field As Decimal

        Private c2176Field As Decimal

        Private c2177Field As Decimal

        Private c2178Field As Decimal

        Private c2179Field As Decimal

        Private c2180Field As Decimal

        Private c2181Field As Decimal

        Private c2182Field As Decimal

        Private c2183Field As Decimal

        Private c2184Field As Decimal

        Public Property c2128() As Decimal
            Get
                ' The accessors only store and return the value, with no checks. Any Decimal is
                ' accepted, including negative values and values with any number of decimal
                ' places.
                Return Me.c2128Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2128Field = value
            End Set
        End Property

        Public Property c2129() As Decimal
            Get
                Return Me.c2129Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2129Field = value
            End Set
        End Property

        Public Property c2130() As Decimal
            Get
                Return Me.c2130Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2130Field = value
            End Set
        End Property

        Public Property c2131() As Decimal
            Get
                Return Me.c2131Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2131Field = value
            End Set
        End Property

        Public Property c2132() As Decimal
            Get
                Return Me.c2132Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2132Field = value
            End Set
        End Property

        Public Property c2133() As Decimal
            Get
                Return Me.c2133Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2133Field = value
            End Set
        End Property

        Public Property c2134() As Decimal
            Get
                Return Me.c2134Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2134Field = value
            End Set
        End Property

        Public Property c2135() As Decimal
            Get
                Return Me.c2135Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2135Field = value
            End Set
        End Property

        Public Property c2136() As Decimal
            Get
                Return Me.c2136Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2136Field = value
            End Set
        End Property

        Public Property c2137() As Decimal
            Get
                Return Me.c2137Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2137Field = value
            End Set
        End Property

        Public Property c2138() As Decimal
            Get
                Return Me.c2138Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2138Field = value
            End Set
        End Property

        Public Property c2139() As Decimal
            Get
                Return Me.c2139Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2139Field = value
            End Set
        End Property

        Public Property c2140() As Decimal
            Get
                Return Me.c2140Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2140Field = value
            End Set
        End Property

        Public Property c2141() As Decimal
            Get
                Return Me.c2141Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2141Field = value
            End Set
        End Property

        Public Property c2142() As Decimal
            Get
                Return Me.c2142Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2142Field = value
            End Set
        End Property

        Public Property c2143() As Decimal
            Get
                Return Me.c2143Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2143Field = value
            End Set
        End Property

        Public Property c2144() As Decimal
            Get
                Return Me.c2144Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2144Field = value
            End Set
        End Property

        Public Property c2145() As Decimal
            Get
                Return Me.c2145Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2145Field = value
            End Set
        End Property

        Public Property c2146() As Decimal
            Get
                Return Me.c2146Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2146Field = value
            End Set
        End Property

        Public Property c2147() As Decimal
            Get
                Return Me.c2147Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2147Field = value
            End Set
        End Property

        Public Property c2148() As Decimal
            Get
                Return Me.c2148Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2148Field = value
            End Set
        End Property

        Public Property c2149() As Decimal
            Get
                Return Me.c2149Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2149Field = value
            End Set
        End Property

        Public Property c2150() As Decimal
            Get
                Return Me.c2150Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2150Field = value
            End Set
        End Property

        Public Property c2151() As Decimal
            Get
                Return Me.c2151Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2151Field = value
            End Set
        End Property

        Public Property c2152() As Decimal
            Get
                Return Me.c2152Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2152Field = value
            End Set
        End Property

        Public Property c2153() As Decimal
            Get
                Return Me.c2153Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2153Field = value
            End Set
        End Property

        Public Property c2154() As Decimal
            Get
                Return Me.c2154Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2154Field = value
            End Set
        End Property

        Public Property c2155() As Decimal
            Get
                Return Me.c2155Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2155Field = value
            End Set
        End Property

        Public Property c2156() As Decimal
            Get
                Return Me.c2156Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2156Field = value
            End Set
        End Property

        Public Property c2157() As Decimal
            Get
                Return Me.c2157Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2157Field = value
            End Set
        End Property

        Public Property c2158() As Decimal
            Get
                Return Me.c2158Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2158Field = value
            End Set
        End Property

        Public Property c2159() As Decimal
            Get
                Return Me.c2159Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2159Field = value
            End Set
        End Property

        Public Property c2160() As Decimal
            Get
                Return Me.c2160Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2160Field = value
            End Set
        End Property

        Public Property c2161() As Decimal
            Get
                Return Me.c2161Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2161Field = value
            End Set
        End Property

        Public Property c2162() As Decimal
            Get
                Return Me.c2162Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2162Field = value
            End Set
        End Property

        Public Property c2163() As Decimal
            Get
                Return Me.c2163Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2163Field = value
            End Set
        End Property

        Public Property c2164() As Decimal
            Get
                Return Me.c2164Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2164Field = value
            End Set
        End Property

        Public Property c2165() As Decimal
            Get
                Return Me.c2165Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2165Field = value
            End Set
        End Property

        Public Property c2234() As Decimal
            Get
                Return Me.c2234Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2234Field = value
            End Set
        End Property

        Public Property c2167() As Decimal
            Get
                Return Me.c2167Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2167Field = value
            End Set
        End Property

        Public Property c2238() As Decimal
            Get
                Return Me.c2238Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2238Field = value
            End Set
        End Property

        Public Property c1000132() As Decimal
            Get
                Return Me.c1000132Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1000132Field = value
            End Set
        End Property

        Public Property c2170() As Decimal
            Get
                Return Me.c2170Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2170Field = value
            End Set
        End Property

        Public Property c2171() As Decimal
            Get
                Return Me.c2171Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2171Field = value
            End Set
        End Property

        Public Property c2172() As Decimal
            Get
                Return Me.c2172Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2172Field = value
            End Set
        End Property

        Public Property c2173() As Decimal
            Get
                Return Me.c2173Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2173Field = value
            End Set
        End Property

        Public Property c2217() As Decimal
            Get
                Return Me.c2217Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2217Field = value
            End Set
        End Property

        Public Property c2175() As Decimal
            Get
                Return Me.c2175Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2175Field = value
            End Set
        End Property

        Public Property c2176() As Decimal
            Get
                Return Me.c2176Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2176Field = value
            End Set
        End Property

        Public Property c2177() As Decimal
            Get
                Return Me.c2177Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2177Field = value
            End Set
        End Property

        Public Property c2178() As Decimal
            Get
                Return Me.c2178Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2178Field = value
            End Set
        End Property

        Public Property c2179() As Decimal
            Get
                Return Me.c2179Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2179Field = value
            End Set
        End Property

        Public Property c2180() As Decimal
            Get
                Return Me.c2180Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2180Field = value
            End Set
        End Property

        Public Property c2181() As Decimal
            Get
                Return Me.c2181Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2181Field = value
            End Set
        End Property

        Public Property c2182() As Decimal
            Get
                Return Me.c2182Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2182Field = value
            End Set
        End Property

        Public Property c2183() As Decimal
            Get
                Return Me.c2183Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2183Field = value
            End Set
        End Property

        Public Property c2184() As Decimal
            Get
                Return Me.c2184Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2184Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)> _
    Partial Public Class m3109
        Private s4286Field As m3109S4286

        Private s4287Field As m3109S4287

        Public Property s4286() As m3109S4286
            Get
                Return Me.s4286Field
            End Get
            Set(ByVal value As m3109S4286)
                Me.s4286Field = value
            End Set
        End Property

        Public Property s4287() As m3109S4287
            Get
                Return Me.s4287Field
            End Get
            Set(ByVal value As m3109S4287)
                Me.s4287Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Partial Public Class m3109S4286
        Private c1536Field As Decimal

        Private c1537Field As Decimal

        Private c1613Field As Decimal

        Private c1614Field As Decimal

        Private c1615Field As Decimal

        Private c1616Field As Decimal

        Private c1617Field As Decimal

        Private c1618Field As Decimal

        Private c1538Field As Decimal

        Private c1539Field As Decimal

        Private c1540Field As Decimal

        Private c1541Field As Decimal

        Private c1619Field As Decimal

        Private c1620Field As Decimal

        Private c1621Field As Decimal

        Private c1622Field As Decimal

        Private c1623Field As Decimal

        Private c1543Field As Decimal

        Private c1544Field As Decimal

        Private c1625Field As Decimal

        Private c1626Field As Decimal

        Private c2244Field As Decimal

        Private c1545Field As Decimal

        Private c1546Field As Decimal

        Private c2243Field As Decimal

        Private c1548Field As Decimal

        Private c1628Field As Decimal

        Public Property c1536() As Decimal
            Get
                Return Me.c1536Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1536Field = value
            End Set
        End Property

        Public Property c1537() As Decimal
            Get
                Return Me.c1537Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1537Field = value
            End Set
        End Property

        Public Property c1613() As Decimal
            Get
                Return Me.c1613Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1613Field = value
            End Set
        End Property

        Public Property c1614() As Decimal
            Get
                Return Me.c1614Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1614Field = value
            End Set
        End Property

        Public Property c1615() As Decimal
            Get
                Return Me.c1615Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1615Field = value
            End Set
        End Property

        Public Property c1616() As Decimal
            Get
                Return Me.c1616Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1616Field = value
            End Set
        End Property

        Public Property c1617() As Decimal
            Get
                Return Me.c1617Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1617Field = value
            End Set
        End Property

        Public Property c1618() As Decimal
            Get
                Return Me.c1618Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1618Field = value
            End Set
        End Property

        Public Property c1538() As Decimal
            Get
                Return Me.c1538Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1538Field = value
            End Set
        End Property

        Public Property c1539() As Decimal
            Get
                Return Me.c1539Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1539Field = value
            End Set
        End Property

        Public Property c1540() As Decimal
            Get
                Return Me.c1540Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1540Field = value
            End Set
        End Property

        Public Property c1541() As Decimal
            Get
                Return Me.c1541Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1541Field = value
            End Set
        End Property

        Public Property c1619() As Decimal
            Get
                Return Me.c1619Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1619Field = value
            End Set
        End Property

        Public Property c1620() As Decimal
            Get
                Return Me.c1620Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1620Field = value
            End Set
        End Property

        Public Property c1621() As Decimal
            Get
                Return Me.c1621Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1621Field = value
            End Set
        End Property

        Public Property c1622() As Decimal
            Get
                Return Me.c1622Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1622Field = value
            End Set
        End Property

        Public Property c1623() As Decimal
            Get
                Return Me.c1623Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1623Field = value
            End Set
        End Property

        Public Property c1543() As Decimal
            Get
                Return Me.c1543Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1543Field = value
            End Set
        End Property

        Public Property c1544() As Decimal
            Get
                Return Me.c1544Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1544Field = value
            End Set
        End Property

        Public Property c1625() As Decimal
            Get
                Return Me.c1625Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1625Field = value
            End Set
        End Property

        Public Property c1626() As Decimal
            Get
                Return Me.c1626Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1626Field = value
            End Set
        End Property

        Public Property c2244() As Decimal
            Get
                Return Me.c2244Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2244Field = value
            End Set
        End Property

        Public Property c1545() As Decimal
            Get
                Return Me.c1545Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1545Field = value
            End Set
        End Property

        Public Property c1546() As Decimal
            Get
                Return Me.c1546Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1546Field = value
            End Set
        End Property

        Public Property c2243() As Decimal
            Get
                Return Me.c2243Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2243Field = value
            End Set
        End Property

        Public Property c1548() As Decimal
            Get
                Return Me.c1548Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1548Field = value
            End Set
        End Property

        Public Property c1628() As Decimal
            Get
                Return Me.c1628Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1628Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd")> _
    Partial Public Class m3109S4287
        Private c1536Field As Decimal

        Private c1537Field As Decimal

        Private c1613Field As Decimal

        Private c1614Field As Decimal

        Private c1615Field As Decimal

        Private c1616Field As Decimal

        Private c1617Field As Decimal

        Private c1618Field As Decimal

        Private c1538Field As Decimal

        Private c1539Field As Decimal

        Private c1540Field As Decimal

        Private c1541Field As Decimal

        Private c1619Field As Decimal

        Private c1620Field As Decimal

        Private c1621Field As Decimal

        Private c1622Field As Decimal

        Private c1623Field As Decimal

        Private c1543Field As Decimal

        Private c1544Field As Decimal

        Private c1625Field As Decimal

        Private c1626Field As Decimal

        Private c2244Field As Decimal

        Private c1545Field As Decimal

        Private c1546Field As Decimal

        Private c2243Field As Decimal

        Private c1548Field As Decimal

        Private c1628Field As Decimal

        Public Property c1536() As Decimal
            Get
                Return Me.c1536Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1536Field = value
            End Set
        End Property

        Public Property c1537() As Decimal
            Get
                Return Me.c1537Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1537Field = value
            End Set
        End Property

        Public Property c1613() As Decimal
            Get
                Return Me.c1613Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1613Field = value
            End Set
        End Property

        Public Property c1614() As Decimal
            Get
                Return Me.c1614Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1614Field = value
            End Set
        End Property

        Public Property c1615() As Decimal
            Get
                Return Me.c1615Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1615Field = value
            End Set
        End Property

        Public Property c1616() As Decimal
            Get
                Return Me.c1616Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1616Field = value
            End Set
        End Property

        Public Property c1617() As Decimal
            Get
                Return Me.c1617Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1617Field = value
            End Set
        End Property

        Public Property c1618() As Decimal
            Get
                Return Me.c1618Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1618Field = value
            End Set
        End Property

        Public Property c1538() As Decimal
            Get
                Return Me.c1538Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1538Field = value
            End Set
        End Property

        Public Property c1539() As Decimal
            Get
                Return Me.c1539Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1539Field = value
            End Set
        End Property

        Public Property c1540() As Decimal
            Get
                Return Me.c1540Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1540Field = value
            End Set
        End Property

        Public Property c1541() As Decimal
            Get
                Return Me.c1541Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1541Field = value
            End Set
        End Property

        Public Property c1619() As Decimal
            Get
                Return Me.c1619Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1619Field = value
            End Set
        End Property

        Public Property c1620() As Decimal
            Get
                Return Me.c1620Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1620Field = value
            End Set
        End Property

        Public Property c1621() As Decimal
            Get
                Return Me.c1621Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1621Field = value
            End Set
        End Property

        Public Property c1622() As Decimal
            Get
                Return Me.c1622Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1622Field = value
            End Set
        End Property

        Public Property c1623() As Decimal
            Get
                Return Me.c1623Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1623Field = value
            End Set
        End Property

        Public Property c1543() As Decimal
            Get
                Return Me.c1543Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1543Field = value
            End Set
        End Property

        Public Property c1544() As Decimal
            Get
                Return Me.c1544Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1544Field = value
            End Set
        End Property

        Public Property c1625() As Decimal
            Get
                Return Me.c1625Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1625Field = value
            End Set
        End Property

        Public Property c1626() As Decimal
            Get
                Return Me.c1626Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1626Field = value
            End Set
        End Property

        Public Property c2244() As Decimal
            Get
                Return Me.c2244Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2244Field = value
            End Set
        End Property

        Public Property c1545() As Decimal
            Get
                Return Me.c1545Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1545Field = value
            End Set
        End Property

        Public Property c1546() As Decimal
            Get
                Return Me.c1546Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1546Field = value
            End Set
        End Property

        Public Property c2243() As Decimal
            Get
                Return Me.c2243Field
            End Get
            Set(ByVal value As Decimal)
                Me.c2243Field = value
            End Set
        End Property

        Public Property c1548() As Decimal
            Get
                Return Me.c1548Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1548Field = value
            End Set
        End Property

        Public Property c1628() As Decimal
            Get
                Return Me.c1628Field
            End Get
            Set(ByVal value As Decimal)
                Me.c1628Field = value
            End Set
        End Property
    End Class
End Namespace
