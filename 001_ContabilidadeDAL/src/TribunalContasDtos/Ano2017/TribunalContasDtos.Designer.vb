Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace TribunalContasDtos.Ano2017
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3107S4259
        
        Private c1436Field As Decimal
        
        Private c1985Field As Decimal
        
        Private c1986Field As Decimal
        
        Private c1438Field As Decimal
        
        Private c1000102Field As Decimal
        
        Private c1439Field As Decimal
        
        Private c1000101Field As Decimal
        
        Private c1444Field As Decimal
        
        Private c1442Field As Decimal
        
        Private c1443Field As Decimal
        
        Private c1445Field As Decimal
        
        Private c1000103Field As Decimal
        
        Private c1446Field As Decimal
        
        Private c1000104Field As Decimal
        
        Private c1447Field As Decimal
        
        Private c1000105Field As Decimal
        
        Private c1448Field As Decimal
        
        Private c1000106Field As Decimal
        
        Public Property c1436() As Decimal
            Get
                Return Me.c1436Field
            End Get
            Set
                Me.c1436Field = value
            End Set
        End Property
        
        Public Property c1985() As Decimal
            Get
                Return Me.c1985Field
            End Get
            Set
                Me.c1985Field = value
            End Set
        End Property
        
        Public Property c1986() As Decimal
            Get
                Return Me.c1986Field
            End Get
            Set
                Me.c1986Field = value
            End Set
        End Property
        
        Public Property c1438() As Decimal
            Get
                Return Me.c1438Field
            End Get
            Set
                Me.c1438Field = value
            End Set
        End Property
        
        Public Property c1000102() As Decimal
            Get
                Return Me.c1000102Field
            End Get
            Set
                Me.c1000102Field = value
            End Set
        End Property
        
        Public Property c1439() As Decimal
            Get
                Return Me.c1439Field
            End Get
            Set
                Me.c1439Field = value
            End Set
        End Property
        
        Public Property c1000101() As Decimal
            Get
                Return Me.c1000101Field
            End Get
            Set
                Me.c1000101Field = value
            End Set
        End Property
        
        Public Property c1444() As Decimal
            Get
                Return Me.c1444Field
            End Get
            Set
                Me.c1444Field = value
            End Set
        End Property
        
        Public Property c1442() As Decimal
            Get
                Return Me.c1442Field
            End Get
            Set
                Me.c1442Field = value
            End Set
        End Property
        
        Public Property c1443() As Decimal
            Get
                Return Me.c1443Field
            End Get
            Set
                Me.c1443Field = value
            End Set
        End Property
        
        Public Property c1445() As Decimal
            Get
                Return Me.c1445Field
            End Get
            Set
                Me.c1445Field = value
            End Set
        End Property
        
        Public Property c1000103() As Decimal
            Get
                Return Me.c1000103Field
            End Get
            Set
                Me.c1000103Field = value
            End Set
        End Property
        
        Public Property c1446() As Decimal
            Get
                Return Me.c1446Field
            End Get
            Set
                Me.c1446Field = value
            End Set
        End Property
        
        Public Property c1000104() As Decimal
            Get
                Return Me.c1000104Field
            End Get
            Set
                Me.c1000104Field = value
            End Set
        End Property
        
        Public Property c1447() As Decimal
            Get
                Return Me.c1447Field
            End Get
            Set
                Me.c1447Field = value
            End Set
        End Property
        
        Public Property c1000105() As Decimal
            Get
                Return Me.c1000105Field
            End Get
            Set
                Me.c1000105Field = value
            End Set
        End Property
        
        Public Property c1448() As Decimal
            Get
                Return Me.c1448Field
            End Get
            Set
                Me.c1448Field = value
            End Set
        End Property
        
        Public Property c1000106() As Decimal
            Get
                Return Me.c1000106Field
            End Get
            Set
                Me.c1000106Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3107S4260
        
        Private c2068Field As Decimal
        
        Private c2065Field As Decimal
        
        Private c2066Field As Decimal
        
        Private c2067Field As Decimal
        
        Private c1452Field As Decimal
        
        Private c1867Field As Decimal
        
        Private c1454Field As Decimal
        
        Private c1455Field As Decimal
        
        Private c2069Field As Decimal
        
        Private c2070Field As Decimal
        
        Private c2071Field As Decimal
        
        Private c1457Field As Decimal
        
        Private c2072Field As Decimal
        
        Private c1458Field As Decimal
        
        Private c2073Field As Decimal
        
        Private c1459Field As Decimal
        
        Private c2074Field As Decimal
        
        Public Property c2068() As Decimal
            Get
                Return Me.c2068Field
            End Get
            Set
                Me.c2068Field = value
            End Set
        End Property
        
        Public Property c2065() As Decimal
            Get
                Return Me.c2065Field
            End Get
            Set
                Me.c2065Field = value
            End Set
        End Property
        
        Public Property c2066() As Decimal
            Get
                Return Me.c2066Field
            End Get
            Set
                Me.c2066Field = value
            End Set
        End Property
        
        Public Property c2067() As Decimal
            Get
                Return Me.c2067Field
            End Get
            Set
                Me.c2067Field = value
            End Set
        End Property
        
        Public Property c1452() As Decimal
            Get
                Return Me.c1452Field
            End Get
            Set
                Me.c1452Field = value
            End Set
        End Property
        
        Public Property c1867() As Decimal
            Get
                Return Me.c1867Field
            End Get
            Set
                Me.c1867Field = value
            End Set
        End Property
        
        Public Property c1454() As Decimal
            Get
                Return Me.c1454Field
            End Get
            Set
                Me.c1454Field = value
            End Set
        End Property
        
        Public Property c1455() As Decimal
            Get
                Return Me.c1455Field
            End Get
            Set
                Me.c1455Field = value
            End Set
        End Property
        
        Public Property c2069() As Decimal
            Get
                Return Me.c2069Field
            End Get
            Set
                Me.c2069Field = value
            End Set
        End Property
        
        Public Property c2070() As Decimal
            Get
                Return Me.c2070Field
            End Get
            Set
                Me.c2070Field = value
            End Set
        End Property
        
        Public Property c2071() As Decimal
            Get
                Return Me.c2071Field
            End Get
            Set
                Me.c2071Field = value
            End Set
        End Property
        
        Public Property c1457() As Decimal
            Get
                Return Me.c1457Field
            End Get
            Set
                Me.c1457Field = value
            End Set
        End Property
        
        Public Property c2072() As Decimal
            Get
                Return Me.c2072Field
            End Get
            Set
                Me.c2072Field = value
            End Set
        End Property
        
        Public Property c1458() As Decimal
            Get
                Return Me.c1458Field
            End Get
            Set
                Me.c1458Field = value
            End Set
        End Property
        
        Public Property c2073() As Decimal
            Get
                Return Me.c2073Field
            End Get
            Set
                Me.c2073Field = value
            End Set
        End Property
        
        Public Property c1459() As Decimal
            Get
                Return Me.c1459Field
            End Get
            Set
                Me.c1459Field = value
            End Set
        End Property
        
        Public Property c2074() As Decimal
            Get
                Return Me.c2074Field
            End Get
            Set
                Me.c2074Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3107S4261
        
        Private c1000115Field As Decimal
        
        Private c1995Field As Decimal
        
        Private c1996Field As Decimal
        
        Private c1997Field As Decimal
        
        Private c1000116Field As Decimal
        
        Private c1998Field As Decimal
        
        Private c1000117Field As Decimal
        
        Private c2000Field As Decimal
        
        Private c2001Field As Decimal
        
        Private c2002Field As Decimal
        
        Private c2003Field As Decimal
        
        Private c1000118Field As Decimal
        
        Private c2005Field As Decimal
        
        Private c1000119Field As Decimal
        
        Private c2007Field As Decimal
        
        Private c1000120Field As Decimal
        
        Private c2009Field As Decimal
        
        Private c1000121Field As Decimal
        
        Public Property c1000115() As Decimal
            Get
                Return Me.c1000115Field
            End Get
            Set
                Me.c1000115Field = value
            End Set
        End Property
        
        Public Property c1995() As Decimal
            Get
                Return Me.c1995Field
            End Get
            Set
                Me.c1995Field = value
            End Set
        End Property
        
        Public Property c1996() As Decimal
            Get
                Return Me.c1996Field
            End Get
            Set
                Me.c1996Field = value
            End Set
        End Property
        
        Public Property c1997() As Decimal
            Get
                Return Me.c1997Field
            End Get
            Set
                Me.c1997Field = value
            End Set
        End Property
        
        Public Property c1000116() As Decimal
            Get
                Return Me.c1000116Field
            End Get
            Set
                Me.c1000116Field = value
            End Set
        End Property
        
        Public Property c1998() As Decimal
            Get
                Return Me.c1998Field
            End Get
            Set
                Me.c1998Field = value
            End Set
        End Property
        
        Public Property c1000117() As Decimal
            Get
                Return Me.c1000117Field
            End Get
            Set
                Me.c1000117Field = value
            End Set
        End Property
        
        Public Property c2000() As Decimal
            Get
                Return Me.c2000Field
            End Get
            Set
                Me.c2000Field = value
            End Set
        End Property
        
        Public Property c2001() As Decimal
            Get
                Return Me.c2001Field
            End Get
            Set
                Me.c2001Field = value
            End Set
        End Property
        
        Public Property c2002() As Decimal
            Get
                Return Me.c2002Field
            End Get
            Set
                Me.c2002Field = value
            End Set
        End Property
        
        Public Property c2003() As Decimal
            Get
                Return Me.c2003Field
            End Get
            Set
                Me.c2003Field = value
            End Set
        End Property
        
        Public Property c1000118() As Decimal
            Get
                Return Me.c1000118Field
            End Get
            Set
                Me.c1000118Field = value
            End Set
        End Property
        
        Public Property c2005() As Decimal
            Get
                Return Me.c2005Field
            End Get
            Set
                Me.c2005Field = value
            End Set
        End Property
        
        Public Property c1000119() As Decimal
            Get
                Return Me.c1000119Field
            End Get
            Set
                Me.c1000119Field = value
            End Set
        End Property
        
        Public Property c2007() As Decimal
            Get
                Return Me.c2007Field
            End Get
            Set
                Me.c2007Field = value
            End Set
        End Property
        
        Public Property c1000120() As Decimal
            Get
                Return Me.c1000120Field
            End Get
            Set
                Me.c1000120Field = value
            End Set
        End Property
        
        Public Property c2009() As Decimal
            Get
                Return Me.c2009Field
            End Get
            Set
                Me.c2009Field = value
            End Set
        End Property
        
        Public Property c1000121() As Decimal
            Get
                Return Me.c1000121Field
            End Get
            Set
                Me.c1000121Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3107S4262
        
        Private c2085Field As Decimal
        
        Private c2082Field As Decimal
        
        Private c2083Field As Decimal
        
        Private c2084Field As Decimal
        
        Private c2014Field As Decimal
        
        Private c2015Field As Decimal
        
        Private c2016Field As Decimal
        
        Private c2017Field As Decimal
        
        Private c2088Field As Decimal
        
        Private c2086Field As Decimal
        
        Private c2087Field As Decimal
        
        Private c2019Field As Decimal
        
        Private c2089Field As Decimal
        
        Private c2021Field As Decimal
        
        Private c2090Field As Decimal
        
        Private c2023Field As Decimal
        
        Private c2091Field As Decimal
        
        Public Property c2085() As Decimal
            Get
                Return Me.c2085Field
            End Get
            Set
                Me.c2085Field = value
            End Set
        End Property
        
        Public Property c2082() As Decimal
            Get
                Return Me.c2082Field
            End Get
            Set
                Me.c2082Field = value
            End Set
        End Property
        
        Public Property c2083() As Decimal
            Get
                Return Me.c2083Field
            End Get
            Set
                Me.c2083Field = value
            End Set
        End Property
        
        Public Property c2084() As Decimal
            Get
                Return Me.c2084Field
            End Get
            Set
                Me.c2084Field = value
            End Set
        End Property
        
        Public Property c2014() As Decimal
            Get
                Return Me.c2014Field
            End Get
            Set
                Me.c2014Field = value
            End Set
        End Property
        
        Public Property c2015() As Decimal
            Get
                Return Me.c2015Field
            End Get
            Set
                Me.c2015Field = value
            End Set
        End Property
        
        Public Property c2016() As Decimal
            Get
                Return Me.c2016Field
            End Get
            Set
                Me.c2016Field = value
            End Set
        End Property
        
        Public Property c2017() As Decimal
            Get
                Return Me.c2017Field
            End Get
            Set
                Me.c2017Field = value
            End Set
        End Property
        
        Public Property c2088() As Decimal
            Get
                Return Me.c2088Field
            End Get
            Set
                Me.c2088Field = value
            End Set
        End Property
        
        Public Property c2086() As Decimal
            Get
                Return Me.c2086Field
            End Get
            Set
                Me.c2086Field = value
            End Set
        End Property
        
        Public Property c2087() As Decimal
            Get
                Return Me.c2087Field
            End Get
            Set
                Me.c2087Field = value
            End Set
        End Property
        
        Public Property c2019() As Decimal
            Get
                Return Me.c2019Field
            End Get
            Set
                Me.c2019Field = value
            End Set
        End Property
        
        Public Property c2089() As Decimal
            Get
                Return Me.c2089Field
            End Get
            Set
                Me.c2089Field = value
            End Set
        End Property
        
        Public Property c2021() As Decimal
            Get
                Return Me.c2021Field
            End Get
            Set
                Me.c2021Field = value
            End Set
        End Property
        
        Public Property c2090() As Decimal
            Get
                Return Me.c2090Field
            End Get
            Set
                Me.c2090Field = value
            End Set
        End Property
        
        Public Property c2023() As Decimal
            Get
                Return Me.c2023Field
            End Get
            Set
                Me.c2023Field = value
            End Set
        End Property
        
        Public Property c2091() As Decimal
            Get
                Return Me.c2091Field
            End Get
            Set
                Me.c2091Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3107S4263
        
        Private c1000107Field As Decimal
        
        Private c1000108Field As Decimal
        
        Private c1000109Field As Decimal
        
        Private c1000110Field As Decimal
        
        Private c1000111Field As Decimal
        
        Private c1000112Field As Decimal
        
        Private c1000113Field As Decimal
        
        Private c1000114Field As Decimal
        
        Public Property c1000107() As Decimal
            Get
                Return Me.c1000107Field
            End Get
            Set
                Me.c1000107Field = value
            End Set
        End Property
        
        Public Property c1000108() As Decimal
            Get
                Return Me.c1000108Field
            End Get
            Set
                Me.c1000108Field = value
            End Set
        End Property
        
        Public Property c1000109() As Decimal
            Get
                Return Me.c1000109Field
            End Get
            Set
                Me.c1000109Field = value
            End Set
        End Property
        
        Public Property c1000110() As Decimal
            Get
                Return Me.c1000110Field
            End Get
            Set
                Me.c1000110Field = value
            End Set
        End Property
        
        Public Property c1000111() As Decimal
            Get
                Return Me.c1000111Field
            End Get
            Set
                Me.c1000111Field = value
            End Set
        End Property
        
        Public Property c1000112() As Decimal
            Get
                Return Me.c1000112Field
            End Get
            Set
                Me.c1000112Field = value
            End Set
        End Property
        
        Public Property c1000113() As Decimal
            Get
                Return Me.c1000113Field
            End Get
            Set
                Me.c1000113Field = value
            End Set
        End Property
        
        Public Property c1000114() As Decimal
            Get
                Return Me.c1000114Field
            End Get
            Set
                Me.c1000114Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=false)>  _
    Partial Public Class m3108
        
        Private s4274Field As m3108S4274
        
        Private s4275Field As m3108S4275
        
        Private s4276Field As m3108S4276
        
        Private s4277Field As m3108S4277
        
        Public Property s4274() As m3108S4274
            Get
                Return Me.s4274Field
            End Get
            Set
                Me.s4274Field = value
            End Set
        End Property
        
        Public Property s4275() As m3108S4275
            Get
                Return Me.s4275Field
            End Get
            Set
                Me.s4275Field = value
            End Set
        End Property
        
        Public Property s4276() As m3108S4276
            Get
                Return Me.s4276Field
            End Get
            Set
                Me.s4276Field = value
            End Set
        End Property
        
        Public Property s4277() As m3108S4277
            Get
                Return Me.s4277Field
            End Get
            Set
                Me.s4277Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3108S4274
        
        Private c1587Field As Decimal
        
        Private c1588Field As Decimal
        
        Private c1589Field As Decimal
        
        Private c1590Field As Decimal
        
        Private c1591Field As Decimal
        
        Private c1592Field As Decimal
        
        Private c1593Field As Decimal
        
        Private c1594Field As Decimal
        
        Private c1595Field As Decimal
        
        Private c1596Field As Decimal
        
        Private c1597Field As Decimal
        
        Private c1598Field As Decimal
        
        Private c1599Field As Decimal
        
        Private c1512Field As Decimal
        
        Private c1513Field As Decimal
        
        Private c1514Field As Decimal
        
        Private c1515Field As Decimal
        
        Private c1516Field As Decimal
        
        Private c1518Field As Decimal
        
        Private c1519Field As Decimal
        
        Private c1520Field As Decimal
        
        Private c1521Field As Decimal
        
        Private c1522Field As Decimal
        
        Private c1600Field As Decimal
        
        Private c1601Field As Decimal
        
        Private c1602Field As Decimal
        
        Private c1603Field As Decimal
        
        Private c1604Field As Decimal
        
        Private c1605Field As Decimal
        
        Private c1606Field As Decimal
        
        Private c1607Field As Decimal
        
        Private c1608Field As Decimal
        
        Private c1609Field As Decimal
        
        Private c1610Field As Decimal
        
        Private c1611Field As Decimal
        
        Private c1612Field As Decimal
        
        Private c1527Field As Decimal
        
        Private c1523Field As Decimal
        
        Private c2231Field As Decimal
        
        Private c1577Field As Decimal
        
        Private c2235Field As Decimal
        
        Private c2239Field As Decimal
        
        Private c1580Field As Decimal
        
        Private c1528Field As Decimal
        
        Private c1581Field As Decimal
        
        Private c1529Field As Decimal
        
        Private c2214Field As Decimal
        
        Private c1583Field As Decimal
        
        Private c1584Field As Decimal
        
        Private c1531Field As Decimal
        
        Private c1585Field As Decimal
        
        Private c1586Field As Decimal
        
        Private c1582Field As Decimal
        
        Private c1532Field As Decimal
        
        Private c1533Field As Decimal
        
        Private c1534Field As Decimal
        
        Private c1535Field As Decimal
        
        Public Property c1587() As Decimal
            Get
                Return Me.c1587Field
            End Get
            Set
                Me.c1587Field = value
            End Set
        End Property
        
        Public Property c1588() As Decimal
            Get
                Return Me.c1588Field
            End Get
            Set
                Me.c1588Field = value
            End Set
        End Property
        
        Public Property c1589() As Decimal
            Get
                Return Me.c1589Field
            End Get
            Set
                Me.c1589Field = value
            End Set
        End Property
        
        Public Property c1590() As Decimal
            Get
                Return Me.c1590Field
            End Get
            Set
                Me.c1590Field = value
            End Set
        End Property
        
        Public Property c1591() As Decimal
            Get
                Return Me.c1591Field
            End Get
            Set
                Me.c1591Field = value
            End Set
        End Property
        
        Public Property c1592() As Decimal
            Get
                Return Me.c1592Field
            End Get
            Set
                Me.c1592Field = value
            End Set
        End Property
        
        Public Property c1593() As Decimal
            Get
                Return Me.c1593Field
            End Get
            Set
                Me.c1593Field = value
            End Set
        End Property
        
        Public Property c1594() As Decimal
            Get
                Return Me.c1594Field
            End Get
            Set
                Me.c1594Field = value
            End Set
        End Property
        
        Public Property c1595() As Decimal
            Get
                Return Me.c1595Field
            End Get
            Set
                Me.c1595Field = value
            End Set
        End Property
        
        Public Property c1596() As Decimal
            Get
                Return Me.c1596Field
            End Get
            Set
                Me.c1596Field = value
            End Set
        End Property
        
        Public Property c1597() As Decimal
            Get
                Return Me.c1597Field
            End Get
            Set
                Me.c1597Field = value
            End Set
        End Property
        
        Public Property c1598() As Decimal
            Get
                Return Me.c1598Field
            End Get
            Set
                Me.c1598Field = value
            End Set
        End Property
        
        Public Property c1599() As Decimal
            Get
                Return Me.c1599Field
            End Get
            Set
                Me.c1599Field = value
            End Set
        End Property
        
        Public Property c1512() As Decimal
            Get
                Return Me.c1512Field
            End Get
            Set
                Me.c1512Field = value
            End Set
        End Property
        
        Public Property c1513() As Decimal
            Get
                Return Me.c1513Field
            End Get
            Set
                Me.c1513Field = value
            End Set
        End Property
        
        Public Property c1514() As Decimal
            Get
                Return Me.c1514Field
            End Get
            Set
                Me.c1514Field = value
            End Set
        End Property
        
        Public Property c1515() As Decimal
            Get
                Return Me.c1515Field
            End Get
            Set
                Me.c1515Field = value
            End Set
        End Property
        
        Public Property c1516() As Decimal
            Get
                Return Me.c1516Field
            End Get
            Set
                Me.c1516Field = value
            End Set
        End Property
        
        Public Property c1518() As Decimal
            Get
                Return Me.c1518Field
            End Get
            Set
                Me.c1518Field = value
            End Set
        End Property
        
        Public Property c1519() As Decimal
            Get
                Return Me.c1519Field
            End Get
            Set
                Me.c1519Field = value
            End Set
        End Property
        
        Public Property c1520() As Decimal
            Get
                Return Me.c1520Field
            End Get
            Set
                Me.c1520Field = value
            End Set
        End Property
        
        Public Property c1521() As Decimal
            Get
                Return Me.c1521Field
            End Get
            Set
                Me.c1521Field = value
            End Set
        End Property
        
        Public Property c1522() As Decimal
            Get
                Return Me.c1522Field
            End Get
            Set
                Me.c1522Field = value
            End Set
        End Property
        
        Public Property c1600() As Decimal
            Get
                Return Me.c1600Field
            End Get
            Set
                Me.c1600Field = value
            End Set
        End Property
        
        Public Property c1601() As Decimal
            Get
                Return Me.c1601Field
            End Get
            Set
                Me.c1601Field = value
            End Set
        End Property
        
        Public Property c1602() As Decimal
            Get
                Return Me.c1602Field
            End Get
            Set
                Me.c1602Field = value
            End Set
        End Property
        
        Public Property c1603() As Decimal
            Get
                Return Me.c1603Field
            End Get
            Set
                Me.c1603Field = value
            End Set
        End Property
        
        Public Property c1604() As Decimal
            Get
                Return Me.c1604Field
            End Get
            Set
                Me.c1604Field = value
            End Set
        End Property
        
        Public Property c1605() As Decimal
            Get
                Return Me.c1605Field
            End Get
            Set
                Me.c1605Field = value
            End Set
        End Property
        
        Public Property c1606() As Decimal
            Get
                Return Me.c1606Field
            End Get
            Set
                Me.c1606Field = value
            End Set
        End Property
        
        Public Property c1607() As Decimal
            Get
                Return Me.c1607Field
            End Get
            Set
                Me.c1607Field = value
            End Set
        End Property
        
        Public Property c1608() As Decimal
            Get
                Return Me.c1608Field
            End Get
            Set
                Me.c1608Field = value
            End Set
        End Property
        
        Public Property c1609() As Decimal
            Get
                Return Me.c1609Field
            End Get
            Set
                Me.c1609Field = value
            End Set
        End Property
        
        Public Property c1610() As Decimal
            Get
                Return Me.c1610Field
            End Get
            Set
                Me.c1610Field = value
            End Set
        End Property
        
        Public Property c1611() As Decimal
            Get
                Return Me.c1611Field
            End Get
            Set
                Me.c1611Field = value
            End Set
        End Property
        
        Public Property c1612() As Decimal
            Get
                Return Me.c1612Field
            End Get
            Set
                Me.c1612Field = value
            End Set
        End Property
        
        Public Property c1527() As Decimal
            Get
                Return Me.c1527Field
            End Get
            Set
                Me.c1527Field = value
            End Set
        End Property
        
        Public Property c1523() As Decimal
            Get
                Return Me.c1523Field
            End Get
            Set
                Me.c1523Field = value
            End Set
        End Property
        
        Public Property c2231() As Decimal
            Get
                Return Me.c2231Field
            End Get
            Set
                Me.c2231Field = value
            End Set
        End Property
        
        Public Property c1577() As Decimal
            Get
                Return Me.c1577Field
            End Get
            Set
                Me.c1577Field = value
            End Set
        End Property
        
        Public Property c2235() As Decimal
            Get
                Return Me.c2235Field
            End Get
            Set
                Me.c2235Field = value
            End Set
        End Property
        
        Public Property c2239() As Decimal
            Get
                Return Me.c2239Field
            End Get
            Set
                Me.c2239Field = value
            End Set
        End Property
        
        Public Property c1580() As Decimal
            Get
                Return Me.c1580Field
            End Get
            Set
                Me.c1580Field = value
            End Set
        End Property
        
        Public Property c1528() As Decimal
            Get
                Return Me.c1528Field
            End Get
            Set
                Me.c1528Field = value
            End Set
        End Property
        
        Public Property c1581() As Decimal
            Get
                Return Me.c1581Field
            End Get
            Set
                Me.c1581Field = value
            End Set
        End Property
        
        Public Property c1529() As Decimal
            Get
                Return Me.c1529Field
            End Get
            Set
                Me.c1529Field = value
            End Set
        End Property
        
        Public Property c2214() As Decimal
            Get
                Return Me.c2214Field
            End Get
            Set
                Me.c2214Field = value
            End Set
        End Property
        
        Public Property c1583() As Decimal
            Get
                Return Me.c1583Field
            End Get
            Set
                Me.c1583Field = value
            End Set
        End Property
        
        Public Property c1584() As Decimal
            Get
                Return Me.c1584Field
            End Get
            Set
                Me.c1584Field = value
            End Set
        End Property
        
        Public Property c1531() As Decimal
            Get
                Return Me.c1531Field
            End Get
            Set
                Me.c1531Field = value
            End Set
        End Property
        
        Public Property c1585() As Decimal
            Get
                Return Me.c1585Field
            End Get
            Set
                Me.c1585Field = value
            End Set
        End Property
        
        Public Property c1586() As Decimal
            Get
                Return Me.c1586Field
            End Get
            Set
                Me.c1586Field = value
            End Set
        End Property
        
        Public Property c1582() As Decimal
            Get
                Return Me.c1582Field
            End Get
            Set
                Me.c1582Field = value
            End Set
        End Property
        
        Public Property c1532() As Decimal
            Get
                Return Me.c1532Field
            End Get
            Set
                Me.c1532Field = value
            End Set
        End Property
        
        Public Property c1533() As Decimal
            Get
                Return Me.c1533Field
            End Get
            Set
                Me.c1533Field = value
            End Set
        End Property
        
        Public Property c1534() As Decimal
            Get
                Return Me.c1534Field
            End Get
            Set
                Me.c1534Field = value
            End Set
        End Property
        
        Public Property c1535() As Decimal
            Get
                Return Me.c1535Field
            End Get
            Set
                Me.c1535Field = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="http://tempuri.org/XMLSchema.xsd")>  _
    Partial Public Class m3108S4275
        
        Private c1641Field As Decimal
        
        Private c1642Field As Decimal
        
        Private c1643Field As Decimal
        
        Private c1644Field As Decimal
        
        Private c1645Field As Decimal
        
        Private c1646Field As Decimal
        
        Private c1647Field As Decimal
        
        Private c1648Field As Decimal
        
        Private c1649Field As Decimal
        
        Private c1650Field As Decimal
        
        Private c1651Field As Decimal
        
        Private c1652Field As Decimal
        
        Private c1653Field As Decimal
        
        Private c1654Field As Decimal
        
        Private c1655Field As Decimal
        
        Private c1656Field As Decimal
        
        Private c1657Field As Decimal
        
        Private c1658Field As Decimal
        
        Private c1659Field As Decimal
        
        Private c1660Field As Decimal
        
        Private c1661Field As Decimal
        
        Private c1662Field As Decimal
        
        Private c1663Field As Decimal
        
        Private c1664Field As Decimal
        
        Private c1665Field As Decimal
        
        Private c1666Field As Decimal
        
        Private c1667Field As Decimal
        
        Private c1668Field As Decimal
        
        Private c1669Field As Decimal
        
        Private c1670Field As Decimal
        
        Private c1671Field As Decimal
        
        Private c1672Field As Decimal
        
        Private c1673Field As Decimal
        
        Private c1674Field As Decimal
        
        Private c1675Field As Decimal
        
        Private c1676Field As Decimal
        
        Private c1677Field As Decimal
        
        Private c1678Field As Decimal
        
        Private c2232Field As Decimal
        
        Private c1680Field As Decimal
        
        Private c2236Field As Decimal
        
        Private c2240Field As Decimal
        
        Private c1683Field As Decimal
        
        Private c1684Field As Decimal
        
        Private c1685Field As Decimal
        
        Private c1686Field As Decimal
        
        Private c2215Field As Decimal
        
        Private c1688Field As Decimal
        
        Private c1689Field As Decimal
        
        Private c1690Field As Decimal
        
        Private c1691Field As Decimal
        
        Private c1692Field As Decimal
        
        Private c1693Field As Decimal
        
        Private c1694Field As Decimal
        
        Private c1695Field As Decimal
        
        Private c1696Field As Decimal
        
        Private c1697Field As Decimal
        
        Public Property c1641() As Decimal
            Get
                Return Me.c1641Field
            End Get
            Set
                Me.c1641Field = value
            End Set
        End Property
        
        Public Property c1642() As Decimal
            Get
                Return Me.c1642Field
            End Get
            Set
                Me.c1642Field = value
            End Set
        End Property
        
        Public Property c1643() As Decimal
            Get
                Return Me.c1643Field
            End Get
            Set
                Me.c1643Field = value
            End Set
        End Property
        
        Public Property c1644() As Decimal
            Get
                Return Me.c1644Field
            End Get
            Set
                Me.c1644Field = value
            End Set
        End Property
        
        Public Property c1645() As Decimal
            Get
                Return Me.c1645Field
            End Get
            Set
                Me.c1645Field = value
            End Set
        End Property
        
        Public Property c1646() As Decimal
            Get
                Return Me.c1646Field
            End Get
            Set
                Me.c1646Field = value
            End Set
        End Property
        
        Public Property c1647() As Decimal
            Get
                Return Me.c1647Field
            End Get
            Set
                Me.c1647Field = value
            End Set
        End Property
        
        Public Property c1648() As Decimal
            Get
                Return Me.c1648Field
            End Get
            Set
                Me.c1648Field = value
            End Set
        End Property
        
        Public Property c1649() As Decimal
            Get
                Return Me.c1649Field
            End Get
            Set
                Me.c1649Field = value
            End Set
        End Property
        
        Public Property c1650() As Decimal
            Get
                Return Me.c1650Field
            End Get
            Set
                Me.c1650Field = value
            End Set
        End Property
        
        Public Property c1651() As Decimal
            Get
                Return Me.c1651Field
            End Get
            Set
                Me.c1651Field = value
            End Set
        End Property
        
        Public Property c1652() As Decimal
            Get
                Return Me.c1652Field
            End Get
            Set
                Me.c1652Field = value
            End Set
        End Property
        
        Public Property c1653() As Decimal
            Get
                Return Me.c1653Field
            End Get
            Set
                Me.c1653Field = value
            End Set
        End Property
        
        Public Property c1654() As Decimal
            Get
                Return Me.c1654Field
            End Get
            Set
                Me.c1654Field = value
            End Set
        End Property
        
        Public Property c1655() As Decimal
            Get
                Return Me.c1655Field
            End Get
            Set
                Me.c1655Field = value
            End Set
        End Property
        
        Public Property c1656() As Decimal
            Get
                Return Me.c1656Field
            End Get
            Set
                Me.c1656Field = value
            End Set
        End Property
        
        Public Property c1657() As Decimal
            Get
                Return Me.c1657Field
            End Get
            Set
                Me.c1657Field = value
            End Set
        End Property
        
        Public Property c1658() As Decimal
            Get
                Return Me.c1658Field
            End Get
            Set
                Me.c1658Field = value
            End Set
        End Property
        
        Public Property c1659() As Decimal
            Get
                Return Me.c1659Field
            End Get
            Set
                Me.c1659Field = value
            End Set
        End Property
        
        Public Property c1660() As Decimal
            Get
                Return Me.c1660Field
            End Get
            Set
                Me.c1660Field = value
            End Set
        End Property
        
        Public Property c1661() As Decimal
            Get
                Return Me.c1661Field
            End Get
            Set
                Me.c1661Field = value
            End Set
        End Property
        
        Public Property c1662() As Decimal
            Get
                Return Me.c1662Field
            End Get
            Set
                Me.c1662Field = value
            End Set
        End Property
        
        Public Property c1663() As Decimal
            Get
                Return Me.c1663Field
            End Get
            Set
                Me.c1663Field = value
            End Set
        End Property
        
        Public Property c1664() As Decimal
            Get
                Return Me.c1664Field
            End Get
            Set
                Me.c1664Field = value
            End Set
        End Property
        
        Public Property c1665() As Decimal
            Get
                Return Me.c1665Field
            End Get
            Set
                Me.c1665Field = value
            End Set
        End Property
        
        Public Property c1666() As Decimal
            Get
                Return Me.c1666Field
            End Get
            Set
                Me.c1666Field = value
            End Set
        End Property
        
        Public Property c1667() As Decimal
            Get
                Return Me.c1667Field
            End Get
            Set
                Me.c1667Field = value
            End Set
        End Property
        
        Public Property c1668() As Decimal
            Get
                Return Me.c1668Field
            End Get
            Set
                Me.c1668Field = value
            End Set
        End Property
        
        Public Property c1669() As Decimal
            Get
                Return Me.c1669Field
            End Get
            Set
                Me.c1669Field = value
            End Set
        End Property
        
        Public Property c1670() As Decimal
            Get
                Return Me.c1670Field
            End Get
            Set
                Me.c1670Field = value
            End Set
        End Property
        
        Public Property c1671() As Decimal
            Get
                Return Me.c1671Field
            End Get
            Set
                Me.c1671Field = value
            End Set
        End Property
        
        Public Property c1672() As Decimal
            Get
                Return Me.c1672Field
            End Get
            Set
                Me.c1672Field = value
            End Set
        End Property
        
        Public Property c1673() As Decimal
            Get
                Return Me.c1673Field
            End Get
            Set
                Me.c1673Field = value
            End Set
        End Property
        
        Public Property c1674() As Decimal
            Get
                Return Me.c1674Field
            End Get
            Set
                Me.c1674Field = value
            End Set
        End Property
        
        Public Property c1675() As Decimal
            Get
                Return Me.c1675Field
            End Get
            Set
                Me.c1675Field = value
            End Set
        End Property
        
        Public Property c1676() As Decimal
            Get
                Return Me.c1676Field
            End Get
            Set
                Me.c1676Field = value
            End Set
        End Property
        
        Public Property c1677() As Decimal
            Get
                Return Me.c1677Field
            End Get
            Set
                Me.c1677Field = value
            End Set
        End Property
        
        Public Property c1678() As Decimal
            Get
                Return Me.c1678Field
            End Get
            Set
                Me.c1678Field = value
            End Set
        End Property
        
        Public Property c2232() As Decimal
            Get
                Return Me.c2232Field
            End Get
            Set
                Me.c2232Field = value
            End Set
        End Property
        
        Public Property c1680() As Decimal
            Get
                Return Me.c1680Field
            End Get
            Set
                Me.c1680Field = value
            End Set
        End Property
        
        Public Property c2236() As Decimal
            Get
                Return Me.c2236Field
            End Get
            Set
                Me.c2236Field = value
            End Set
        End Property
        
        Public Property c2240() As Decimal
            Get
                Return Me.c2240Field
            End Get
            Set
                Me.c2240Field = value
            End Set
        End Property
        
        Public Property c1683() As Decimal
            Get
                Return Me.c1683Field
            End Get
            Set
                Me.c1683Field = value
            End Set
        End Property
        
        Public Property c1684() As Decimal
            Get
                Return Me.c1684Field
            End Get
            Set
                Me.c1684Field = value
            End Set
        End Property
        
        Public Property c1685() As Decimal
            Get
                Return Me.c1685Field
            End Get
            Set
                Me.c1685Field = value
            End Set
        End Property
        
        Public Property c1686() As Decimal
            Get
                Return Me.c1686Field
            End Get
            Set
                Me.c1686Field = value
            End Set
        End Property
        
        Public Property c2215() As Decimal
            Get
                Return Me.c2215Field
            End Get
            Set
                Me.c2215Field = value
            End Set
        End Property
        
        Public Property c1688() As Decimal
            Get
                Return Me.c1688Field
            End Get
            Set
                Me.c1688Field = value
            End Set
        End Property
        
        Public Property c1689() As Decimal
            Get
                Return Me.c1689Field
            End Get
            Set
                Me.c1689Field = value
            End Set
        End Property
        
        Public Property c1690() As Decimal
            Get
                Return Me.c1690Field
            End Get
            Set
                Me.c1690Field = value
            End Set
        End Property
        
        Public Property c1691() As Decimal
            Get
                Return Me.c1691Field
            End Get
            Set
                Me.c1691Field = value
            End Set
        End Property
        
        Public Property c1692() As Decimal
            Get
                Return Me.c1692Field
            End Get
            Set
                Me.c1692Field = value
            End Set
        End Property
        
        Public Property c1693() As Decimal
            Get
                Return Me.c1693Field
            End Get
            Set
                Me.c1693Field = value
            End Set
        End Property
        
        Public Property c1694() As Decimal
            Get
                Return Me.c1694Field
            End Get
            Set
                Me.c1694Field = value
            End Set
        End Property
        
        Public Property c1695() As Decimal
            Get
                Return Me.c1695Field
            End Get
            Set
                Me.c1695Field = value
            End Set
        End Property
        
        Public Property c1696() As Decimal
            Get
                Return Me.c1696Field
            End Get
            Set
                Me.c1696Field = value
            End Set
        End Property
        
        Public Property c1697() As Decimal
            Get
                Return Me.c1697Field
            End Get
            Set
                Me.c1697Field = value
            End Set
        End Property
    End Class
End Namespace
