' Holds three classes of 57 Decimal values each, which XmlSerializer turns into XML elements and
' reads back from XML elements of the same names. Each value sits in a private backing field
' behind a read/write property with no extra logic. A caller fills an instance by setting
' properties or by deserializing XML, and gets back exactly what was stored. No state is shared
' between instances or between the classes, and no call order is required. A freshly constructed
' object is usable at once, with every value at zero. The three classes have the same size and
' line up slot by slot: names from the 2200 range occupy the same positions in each, so the
' layouts can be compared position by position.
Imports System.Xml.Serialization


Namespace TribunalContasDtos


    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://tempuri.org/XMLSchema.xsd")>
    Partial Public Class m3108S4274

        ''' <summary>
        ''' Each of this class's 57 values lives in a private Decimal field like this one, and each
        ''' starts at zero when the object is constructed. Because the class carries
        ''' SerializableAttribute, formatters that walk fields record this field under its own name,
        ''' so renaming a field changes that stored form even when the public property keeps its
        ''' name. XmlSerializer, by contrast, never touches private fields and works only through
        ''' the properties.
        ''' </summary>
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

        ''' <summary>
        ''' The field sequence jumps back here from c1599 to c1512 and later returns to c1600. Field
        ''' order does not affect XML output. The properties below are declared in this same order,
        ''' though, and XmlSerializer writes elements in the order reflection lists the properties,
        ''' which in practice is declaration order. Sorting the properties numerically would
        ''' therefore reorder the XML this class produces.
        ''' </summary>
        Private c1512Field As Decimal

        Private c1513Field As Decimal

        Private c1514Field As Decimal

        Private c1515Field As Decimal

        Private c1516Field As Decimal

        ''' <summary>
        ''' The run c1512 to c1516 continues directly with c1518, so the names do not form a
        ''' contiguous range. Code that builds these names from a loop counter would not line up
        ''' with this class and must use the names exactly as declared.
        ''' </summary>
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

        ''' <summary>
        ''' From here to the end of the class the names stop following a running order (c1527,
        ''' c1523, c2231, c1577 and so on). Position in the class, not numeric value, is the only
        ''' reliable way to relate an entry to its neighbours.
        ''' </summary>
        Private c1527Field As Decimal

        Private c1523Field As Decimal

        ''' <summary>
        ''' c2231 sits at position 39 of 57, the same position where the other two classes place
        ''' c2232 and c2233. Likewise, c2235 and c2239 at positions 41 and 42 line up with c2236 and
        ''' c2240 in the second class and c2237 and c2241 in the third.
        ''' </summary>
        Private c2231Field As Decimal

        Private c1577Field As Decimal

        Private c2235Field As Decimal

        Private c2239Field As Decimal

        Private c1580Field As Decimal

        Private c1528Field As Decimal

        Private c1581Field As Decimal

        Private c1529Field As Decimal

        ''' <summary>
        ''' c2214 occupies position 47, matching c2215 and c2216 in the following classes, and it is
        ''' the last slot in which any of the three classes uses a name from the 2200 range.
        ''' </summary>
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

        ''' <summary>
        ''' c1535 is the 57th field; with c1532 to c1534 at positions 54 to 56, it closes the class
        ''' with a short consecutive run after the unordered block.
        ''' </summary>
        Private c1535Field As Decimal

        '''<remarks/>
        Public Property c1587 As Decimal
            Get
                ' Getters return the stored Decimal as is. Decimal keeps its scale, so a value set
                ' as 1.50 comes back as 1.50 and is written to XML as 1.50, while 1.5 is written
                ' as 1.5. Numerically equal values can therefore produce different element text.
                Return c1587Field
            End Get
            Set(value As Decimal)
                ' Setters assign without any check, so zero, negative numbers and the full Decimal
                ' range are all accepted and stored unchanged. XmlSerializer fills the object
                ' through these same setters when reading XML, so any rule added here would run
                ' for deserialized data as well as for direct assignments.
                c1587Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1588 As Decimal
            Get
                ' No XmlElementAttribute is applied, so the XML element takes the property name,
                ' here c1588. Renaming the property changes the element name, and XML written
                ' under the old name would no longer fill it on reading.
                Return c1588Field
            End Get
            Set(value As Decimal)
                ' When an incoming document has no element for this property, the setter is never
                ' called and the field keeps its initial zero. After deserialization, an absent
                ' value and an explicit 0 therefore look the same.
                c1588Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1589 As Decimal
            Get
                ' Element text for a Decimal must be a plain invariant-culture number such as
                ' -12.5. Empty text, a comma as the decimal separator, or exponent notation such
                ' as 1E3 makes XmlSerializer stop with an InvalidOperationException that wraps the
                ' parse error.
                Return c1589Field
            End Get
            Set(value As Decimal)
                ' Decimal holds magnitudes up to about 7.9 × 10^28 with 28 to 29 significant
                ' digits. An element whose number exceeds that range cannot be read into this
                ' property, and arithmetic that callers perform on several of these values throws
                ' OverflowException rather than wrapping.
                c1589Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1590 As Decimal
            Get
                ' Since Decimal is a value type, the getter hands back a copy. Changing the
                ' returned value in a caller's variable leaves the stored field untouched until
                ' the setter is used.
                Return c1590Field
            End Get
            Set(value As Decimal)
                c1590Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1591 As Decimal
            Get
                ' The class's DebuggerStepThroughAttribute makes the debugger step over this
                ' getter and the other accessors, so stepping through code that reads these values
                ' does not stop inside them.
                Return c1591Field
            End Get
            Set(value As Decimal)
                c1591Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1592 As Decimal
            Get
                ' XmlSerializer only handles public members that can be both read and written,
                ' which is why each value is exposed as a full Get/Set property. A read-only
                ' variant would be skipped on output and could not be filled on input.
                Return c1592Field
            End Get
            Set(value As Decimal)
                c1592Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1593 As Decimal
            Get
                Return c1593Field
            End Get
            Set(value As Decimal)
                c1593Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1594 As Decimal
            Get
                Return c1594Field
            End Get
            Set(value As Decimal)
                c1594Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1595 As Decimal
            Get
                Return c1595Field
            End Get
            Set(value As Decimal)
                c1595Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1596 As Decimal
            Get
                Return c1596Field
            End Get
            Set(value As Decimal)
                c1596Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1597 As Decimal
            Get
                Return c1597Field
            End Get
            Set(value As Decimal)
                c1597Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1598 As Decimal
            Get
                Return c1598Field
            End Get
            Set(value As Decimal)
                c1598Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1599 As Decimal
            Get
                Return c1599Field
            End Get
            Set(value As Decimal)
                c1599Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1512 As Decimal
            Get
                ' c1512 is numerically lower than c1587 through c1599 but comes after them, as the
                ' 14th element of this class's XML, because element order follows declaration
                ' order and not the numbers in the names.
                Return c1512Field
            End Get
            Set(value As Decimal)
                c1512Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1513 As Decimal
            Get
                Return c1513Field
            End Get
            Set(value As Decimal)
                c1513Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1514 As Decimal
            Get
                Return c1514Field
            End Get
            Set(value As Decimal)
                c1514Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1515 As Decimal
            Get
                Return c1515Field
            End Get
            Set(value As Decimal)
                c1515Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1516 As Decimal
            Get
                Return c1516Field
            End Get
            Set(value As Decimal)
                c1516Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1518 As Decimal
            Get
                Return c1518Field
            End Get
            Set(value As Decimal)
                c1518Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1519 As Decimal
            Get
                Return c1519Field
            End Get
            Set(value As Decimal)
                c1519Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1520 As Decimal
            Get
                Return c1520Field
            End Get
            Set(value As Decimal)
                c1520Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1521 As Decimal
            Get
                Return c1521Field
            End Get
            Set(value As Decimal)
                c1521Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1522 As Decimal
            Get
                Return c1522Field
            End Get
            Set(value As Decimal)
                c1522Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1600 As Decimal
            Get
                ' c1600 starts the consecutive run c1600 to c1612 at positions 24 through 36, so
                ' within this run position p maps to the name c(1576 + p). For example, the 30th
                ' property is c1606.
                Return c1600Field
            End Get
            Set(value As Decimal)
                c1600Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1601 As Decimal
            Get
                Return c1601Field
            End Get
            Set(value As Decimal)
                c1601Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1602 As Decimal
            Get
                Return c1602Field
            End Get
            Set(value As Decimal)
                c1602Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1603 As Decimal
            Get
                Return c1603Field
            End Get
            Set(value As Decimal)
                c1603Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1604 As Decimal
            Get
                Return c1604Field
            End Get
            Set(value As Decimal)
                c1604Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1605 As Decimal
            Get
                Return c1605Field
            End Get
            Set(value As Decimal)
                c1605Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1606 As Decimal
            Get
                Return c1606Field
            End Get
            Set(value As Decimal)
                c1606Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1607 As Decimal
            Get
                Return c1607Field
            End Get
            Set(value As Decimal)
                c1607Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1608 As Decimal
            Get
                Return c1608Field
            End Get
            Set(value As Decimal)
                c1608Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1609 As Decimal
            Get
                Return c1609Field
            End Get
            Set(value As Decimal)
                c1609Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1610 As Decimal
            Get
                Return c1610Field
            End Get
            Set(value As Decimal)
                c1610Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1611 As Decimal
            Get
                Return c1611Field
            End Get
            Set(value As Decimal)
                c1611Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1612 As Decimal
            Get
                Return c1612Field
            End Get
            Set(value As Decimal)
                c1612Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1527 As Decimal
            Get
                ' c1527 at position 37 comes before c1523 at position 38, another sign that names
                ' here are not kept sorted. XmlSerializer still accepts these elements in any
                ' order when reading, because no Order is set on the properties. Only code that
                ' reads elements by position depends on this sequence.
                Return c1527Field
            End Get
            Set(value As Decimal)
                c1527Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1523 As Decimal
            Get
                Return c1523Field
            End Get
            Set(value As Decimal)
                c1523Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2231 As Decimal
            Get
                Return c2231Field
            End Get
            Set(value As Decimal)
                c2231Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1577 As Decimal
            Get
                Return c1577Field
            End Get
            Set(value As Decimal)
                c1577Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2235 As Decimal
            Get
                Return c2235Field
            End Get
            Set(value As Decimal)
                c2235Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2239 As Decimal
            Get
                Return c2239Field
            End Get
            Set(value As Decimal)
                c2239Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1580 As Decimal
            Get
                Return c1580Field
            End Get
            Set(value As Decimal)
                c1580Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1528 As Decimal
            Get
                Return c1528Field
            End Get
            Set(value As Decimal)
                c1528Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1581 As Decimal
            Get
                Return c1581Field
            End Get
            Set(value As Decimal)
                c1581Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1529 As Decimal
            Get
                Return c1529Field
            End Get
            Set(value As Decimal)
                c1529Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2214 As Decimal
            Get
                Return c2214Field
            End Get
            Set(value As Decimal)
                c2214Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1583 As Decimal
            Get
                Return c1583Field
            End Get
            Set(value As Decimal)
                c1583Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1584 As Decimal
            Get
                Return c1584Field
            End Get
            Set(value As Decimal)
                c1584Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1531 As Decimal
            Get
                Return c1531Field
            End Get
            Set(value As Decimal)
                c1531Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1585 As Decimal
            Get
                Return c1585Field
            End Get
            Set(value As Decimal)
                c1585Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1586 As Decimal
            Get
                Return c1586Field
            End Get
            Set(value As Decimal)
                c1586Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1582 As Decimal
            Get
                ' c1582 appears at position 53, after c1586 at position 52, even though c1583
                ' through c1586 come earlier. Look a value up through its property, not through a
                ' position computed from its number.
                Return c1582Field
            End Get
            Set(value As Decimal)
                c1582Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1532 As Decimal
            Get
                Return c1532Field
            End Get
            Set(value As Decimal)
                c1532Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1533 As Decimal
            Get
                Return c1533Field
            End Get
            Set(value As Decimal)
                c1533Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1534 As Decimal
            Get
                Return c1534Field
            End Get
            Set(value As Decimal)
                c1534Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1535 As Decimal
            Get
                ' Adding a property after this one appends a new element at the end of the output
                ' and leaves the 57 existing elements where they are. Inserting one anywhere else
                ' shifts every later element by one position.
                Return c1535Field
            End Get
            Set(value As Decimal)
                c1535Field = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://tempuri.org/XMLSchema.xsd")>
    Partial Public Class m3108S4275

        ''' <summary>
        ''' Unlike the first class, this one follows a running pattern: the property at position p,
        ''' counting from 1, is normally c(1640 + p). So c1641 is first and c1697, at 1640 + 57, is
        ''' last. The exceptions are positions 39, 41, 42 and 47, which hold names from the 2200
        ''' range instead.
        ''' </summary>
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

        ''' <summary>
        ''' Under the running pattern, position 39 would give c1679 (1640 + 39), but it holds c2232.
        ''' The pattern resumes with c1680 at position 40, so the counter keeps advancing across
        ''' this slot.
        ''' </summary>
        Private c2232Field As Decimal

        Private c1680Field As Decimal

        ''' <summary>
        ''' c2236 and c2240 fill positions 41 and 42, where the pattern would give c1681 and c1682.
        ''' In the first class the same slots hold c2235 and c2239, each one lower.
        ''' </summary>
        Private c2236Field As Decimal

        Private c2240Field As Decimal

        Private c1683Field As Decimal

        Private c1684Field As Decimal

        Private c1685Field As Decimal

        Private c1686Field As Decimal

        ''' <summary>
        ''' c2215 takes position 47 in place of c1687; it is one above c2214 in the first class and
        ''' one below c2216 in the third.
        ''' </summary>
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

        ''' <summary>
        ''' c1697 is the last field here, and the next number, 1698, opens the third class.
        ''' </summary>
        Private c1697Field As Decimal

        '''<remarks/>
        Public Property c1641 As Decimal
            Get
                ' The class-level XmlTypeAttribute assigns a namespace, so XmlSerializer writes
                ' this element and its siblings in that namespace. Incoming elements in no
                ' namespace or in a different one are not matched to these properties and leave
                ' them at zero.
                Return c1641Field
            End Get
            Set(value As Decimal)
                ' AnonymousType:=True marks the class as an unnamed type defined inline within an
                ' element, so no separate type name is associated with it in the XML schema view
                ' that XmlSerializer works from.
                c1641Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1642 As Decimal
            Get
                Return c1642Field
            End Get
            Set(value As Decimal)
                c1642Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1643 As Decimal
            Get
                Return c1643Field
            End Get
            Set(value As Decimal)
                c1643Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1644 As Decimal
            Get
                Return c1644Field
            End Get
            Set(value As Decimal)
                c1644Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1645 As Decimal
            Get
                Return c1645Field
            End Get
            Set(value As Decimal)
                c1645Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1646 As Decimal
            Get
                Return c1646Field
            End Get
            Set(value As Decimal)
                c1646Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1647 As Decimal
            Get
                Return c1647Field
            End Get
            Set(value As Decimal)
                c1647Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1648 As Decimal
            Get
                Return c1648Field
            End Get
            Set(value As Decimal)
                c1648Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1649 As Decimal
            Get
                Return c1649Field
            End Get
            Set(value As Decimal)
                c1649Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1650 As Decimal
            Get
                Return c1650Field
            End Get
            Set(value As Decimal)
                c1650Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1651 As Decimal
            Get
                Return c1651Field
            End Get
            Set(value As Decimal)
                c1651Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1652 As Decimal
            Get
                Return c1652Field
            End Get
            Set(value As Decimal)
                c1652Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1653 As Decimal
            Get
                Return c1653Field
            End Get
            Set(value As Decimal)
                c1653Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1654 As Decimal
            Get
                Return c1654Field
            End Get
            Set(value As Decimal)
                c1654Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1655 As Decimal
            Get
                Return c1655Field
            End Get
            Set(value As Decimal)
                c1655Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1656 As Decimal
            Get
                Return c1656Field
            End Get
            Set(value As Decimal)
                c1656Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1657 As Decimal
            Get
                Return c1657Field
            End Get
            Set(value As Decimal)
                c1657Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1658 As Decimal
            Get
                Return c1658Field
            End Get
            Set(value As Decimal)
                c1658Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1659 As Decimal
            Get
                Return c1659Field
            End Get
            Set(value As Decimal)
                c1659Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1660 As Decimal
            Get
                ' As a worked check of the running pattern, c1660 sits at position 20, since 1640
                ' + 20 = 1660.
                Return c1660Field
            End Get
            Set(value As Decimal)
                c1660Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1661 As Decimal
            Get
                Return c1661Field
            End Get
            Set(value As Decimal)
                c1661Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1662 As Decimal
            Get
                Return c1662Field
            End Get
            Set(value As Decimal)
                c1662Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1663 As Decimal
            Get
                Return c1663Field
            End Get
            Set(value As Decimal)
                c1663Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1664 As Decimal
            Get
                Return c1664Field
            End Get
            Set(value As Decimal)
                c1664Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1665 As Decimal
            Get
                Return c1665Field
            End Get
            Set(value As Decimal)
                c1665Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1666 As Decimal
            Get
                Return c1666Field
            End Get
            Set(value As Decimal)
                c1666Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1667 As Decimal
            Get
                Return c1667Field
            End Get
            Set(value As Decimal)
                c1667Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1668 As Decimal
            Get
                Return c1668Field
            End Get
            Set(value As Decimal)
                c1668Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1669 As Decimal
            Get
                Return c1669Field
            End Get
            Set(value As Decimal)
                c1669Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1670 As Decimal
            Get
                Return c1670Field
            End Get
            Set(value As Decimal)
                c1670Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1671 As Decimal
            Get
                Return c1671Field
            End Get
            Set(value As Decimal)
                c1671Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1672 As Decimal
            Get
                Return c1672Field
            End Get
            Set(value As Decimal)
                c1672Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1673 As Decimal
            Get
                Return c1673Field
            End Get
            Set(value As Decimal)
                c1673Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1674 As Decimal
            Get
                Return c1674Field
            End Get
            Set(value As Decimal)
                c1674Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1675 As Decimal
            Get
                Return c1675Field
            End Get
            Set(value As Decimal)
                c1675Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1676 As Decimal
            Get
                Return c1676Field
            End Get
            Set(value As Decimal)
                c1676Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1677 As Decimal
            Get
                Return c1677Field
            End Get
            Set(value As Decimal)
                c1677Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1678 As Decimal
            Get
                Return c1678Field
            End Get
            Set(value As Decimal)
                c1678Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2232 As Decimal
            Get
                ' Reading by element name requires the 2200-range name here. An element named
                ' c1679 in incoming XML fills no property of this class, and XmlSerializer skips
                ' it without an error.
                Return c2232Field
            End Get
            Set(value As Decimal)
                c2232Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1680 As Decimal
            Get
                ' c1680 shows the pattern resuming after the exception: position 40 gives 1640 +
                ' 40 = 1680.
                Return c1680Field
            End Get
            Set(value As Decimal)
                c1680Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2236 As Decimal
            Get
                Return c2236Field
            End Get
            Set(value As Decimal)
                c2236Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2240 As Decimal
            Get
                Return c2240Field
            End Get
            Set(value As Decimal)
                c2240Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1683 As Decimal
            Get
                Return c1683Field
            End Get
            Set(value As Decimal)
                c1683Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1684 As Decimal
            Get
                Return c1684Field
            End Get
            Set(value As Decimal)
                c1684Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1685 As Decimal
            Get
                Return c1685Field
            End Get
            Set(value As Decimal)
                c1685Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1686 As Decimal
            Get
                Return c1686Field
            End Get
            Set(value As Decimal)
                c1686Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2215 As Decimal
            Get
                Return c2215Field
            End Get
            Set(value As Decimal)
                c2215Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1688 As Decimal
            Get
                ' From here to the end of the class, positions 48 to 57 map to c1688 through c1697
                ' with no further exceptions.
                Return c1688Field
            End Get
            Set(value As Decimal)
                c1688Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1689 As Decimal
            Get
                Return c1689Field
            End Get
            Set(value As Decimal)
                c1689Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1690 As Decimal
            Get
                Return c1690Field
            End Get
            Set(value As Decimal)
                c1690Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1691 As Decimal
            Get
                Return c1691Field
            End Get
            Set(value As Decimal)
                c1691Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1692 As Decimal
            Get
                Return c1692Field
            End Get
            Set(value As Decimal)
                c1692Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1693 As Decimal
            Get
                Return c1693Field
            End Get
            Set(value As Decimal)
                c1693Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1694 As Decimal
            Get
                Return c1694Field
            End Get
            Set(value As Decimal)
                c1694Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1695 As Decimal
            Get
                Return c1695Field
            End Get
            Set(value As Decimal)
                c1695Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1696 As Decimal
            Get
                Return c1696Field
            End Get
            Set(value As Decimal)
                c1696Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1697 As Decimal
            Get
                Return c1697Field
            End Get
            Set(value As Decimal)
                ' Each setter writes only its own field, so properties never affect each other. No
                ' total or cross-check across the 57 values is kept in these declarations, and any
                ' consistency between them depends on whoever fills the object.
                c1697Field = value
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True,
                                               [Namespace]:="http://tempuri.org/XMLSchema.xsd")>
    Partial Public Class m3108S4276

        ''' <summary>
        ''' This class continues the numbering of the second. It begins at c1698, one past c1697,
        ''' and the property at position p is normally c(1697 + p), ending at c1754 = 1697 + 57. The
        ''' same four positions, 39, 41, 42 and 47, again hold names from the 2200 range.
        ''' </summary>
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

        ''' <summary>
        ''' Position 39 holds c2233 instead of c1736 (1697 + 39), completing the series c2231,
        ''' c2232, c2233 across the three classes at this slot.
        ''' </summary>
        Private c2233Field As Decimal

        Private c1737Field As Decimal

        ''' <summary>
        ''' c2237 and c2241 replace c1738 and c1739 at positions 41 and 42. Across the three classes
        ''' these slots step through c2235, c2236, c2237 and c2239, c2240, c2241.
        ''' </summary>
        Private c2237Field As Decimal

        Private c2241Field As Decimal

        Private c1740Field As Decimal

        Private c1741Field As Decimal

        Private c1742Field As Decimal

        Private c1743Field As Decimal

        ''' <summary>
        ''' c2216 replaces c1744 (1697 + 47) at position 47.
        ''' </summary>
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

        '''<remarks/>
        Public Property c1698 As Decimal
            Get
                ' An XmlSerializer built for one of these classes handles only that class. XML
                ' written from one class will not fill another even though the layouts match
                ' position for position, because the element names differ.
                Return c1698Field
            End Get
            Set(value As Decimal)
                ' Each instance owns its own 57 fields, so separate instances never share values,
                ' and changing one object leaves every other object of any of the three classes
                ' unchanged.
                c1698Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1699 As Decimal
            Get
                Return c1699Field
            End Get
            Set(value As Decimal)
                c1699Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1700 As Decimal
            Get
                Return c1700Field
            End Get
            Set(value As Decimal)
                c1700Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1701 As Decimal
            Get
                Return c1701Field
            End Get
            Set(value As Decimal)
                c1701Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1702 As Decimal
            Get
                Return c1702Field
            End Get
            Set(value As Decimal)
                c1702Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1703 As Decimal
            Get
                Return c1703Field
            End Get
            Set(value As Decimal)
                c1703Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1704 As Decimal
            Get
                Return c1704Field
            End Get
            Set(value As Decimal)
                c1704Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1705 As Decimal
            Get
                Return c1705Field
            End Get
            Set(value As Decimal)
                c1705Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1706 As Decimal
            Get
                Return c1706Field
            End Get
            Set(value As Decimal)
                c1706Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1707 As Decimal
            Get
                Return c1707Field
            End Get
            Set(value As Decimal)
                c1707Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1708 As Decimal
            Get
                Return c1708Field
            End Get
            Set(value As Decimal)
                c1708Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1709 As Decimal
            Get
                Return c1709Field
            End Get
            Set(value As Decimal)
                c1709Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1710 As Decimal
            Get
                Return c1710Field
            End Get
            Set(value As Decimal)
                c1710Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1711 As Decimal
            Get
                Return c1711Field
            End Get
            Set(value As Decimal)
                c1711Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1712 As Decimal
            Get
                Return c1712Field
            End Get
            Set(value As Decimal)
                c1712Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1713 As Decimal
            Get
                Return c1713Field
            End Get
            Set(value As Decimal)
                c1713Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1714 As Decimal
            Get
                Return c1714Field
            End Get
            Set(value As Decimal)
                c1714Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1715 As Decimal
            Get
                Return c1715Field
            End Get
            Set(value As Decimal)
                c1715Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1716 As Decimal
            Get
                Return c1716Field
            End Get
            Set(value As Decimal)
                c1716Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1717 As Decimal
            Get
                Return c1717Field
            End Get
            Set(value As Decimal)
                c1717Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1718 As Decimal
            Get
                Return c1718Field
            End Get
            Set(value As Decimal)
                c1718Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1719 As Decimal
            Get
                Return c1719Field
            End Get
            Set(value As Decimal)
                c1719Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1720 As Decimal
            Get
                ' c1720 sits at position 23, since 1697 + 23 = 1720. The same position in the
                ' second class holds c1663, exactly 57 lower, and that gap of 57 holds for every
                ' slot outside the 2200-range exceptions.
                Return c1720Field
            End Get
            Set(value As Decimal)
                c1720Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1721 As Decimal
            Get
                Return c1721Field
            End Get
            Set(value As Decimal)
                c1721Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1722 As Decimal
            Get
                Return c1722Field
            End Get
            Set(value As Decimal)
                c1722Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1723 As Decimal
            Get
                Return c1723Field
            End Get
            Set(value As Decimal)
                c1723Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1724 As Decimal
            Get
                Return c1724Field
            End Get
            Set(value As Decimal)
                c1724Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1725 As Decimal
            Get
                Return c1725Field
            End Get
            Set(value As Decimal)
                c1725Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1726 As Decimal
            Get
                Return c1726Field
            End Get
            Set(value As Decimal)
                c1726Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1727 As Decimal
            Get
                Return c1727Field
            End Get
            Set(value As Decimal)
                c1727Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1728 As Decimal
            Get
                Return c1728Field
            End Get
            Set(value As Decimal)
                c1728Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1729 As Decimal
            Get
                Return c1729Field
            End Get
            Set(value As Decimal)
                c1729Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1730 As Decimal
            Get
                Return c1730Field
            End Get
            Set(value As Decimal)
                c1730Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1731 As Decimal
            Get
                Return c1731Field
            End Get
            Set(value As Decimal)
                c1731Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1732 As Decimal
            Get
                Return c1732Field
            End Get
            Set(value As Decimal)
                c1732Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1733 As Decimal
            Get
                Return c1733Field
            End Get
            Set(value As Decimal)
                c1733Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1734 As Decimal
            Get
                Return c1734Field
            End Get
            Set(value As Decimal)
                c1734Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1735 As Decimal
            Get
                Return c1735Field
            End Get
            Set(value As Decimal)
                c1735Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2233 As Decimal
            Get
                Return c2233Field
            End Get
            Set(value As Decimal)
                c2233Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1737 As Decimal
            Get
                ' c1737 at position 40 resumes the pattern right after c2233, just as c1680 does
                ' in the second class.
                Return c1737Field
            End Get
            Set(value As Decimal)
                c1737Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2237 As Decimal
            Get
                Return c2237Field
            End Get
            Set(value As Decimal)
                c2237Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2241 As Decimal
            Get
                Return c2241Field
            End Get
            Set(value As Decimal)
                c2241Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1740 As Decimal
            Get
                Return c1740Field
            End Get
            Set(value As Decimal)
                c1740Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1741 As Decimal
            Get
                Return c1741Field
            End Get
            Set(value As Decimal)
                c1741Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1742 As Decimal
            Get
                Return c1742Field
            End Get
            Set(value As Decimal)
                c1742Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1743 As Decimal
            Get
                Return c1743Field
            End Get
            Set(value As Decimal)
                c1743Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c2216 As Decimal
            Get
                Return c2216Field
            End Get
            Set(value As Decimal)
                c2216Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1745 As Decimal
            Get
                ' Positions 48 to 57 run from c1745 to c1754 without exception, ending this
                ' class's sequence.
                Return c1745Field
            End Get
            Set(value As Decimal)
                c1745Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1746 As Decimal
            Get
                Return c1746Field
            End Get
            Set(value As Decimal)
                c1746Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1747 As Decimal
            Get
                Return c1747Field
            End Get
            Set(value As Decimal)
                c1747Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1748 As Decimal
            Get
                Return c1748Field
            End Get
            Set(value As Decimal)
                c1748Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1749 As Decimal
            Get
                Return c1749Field
            End Get
            Set(value As Decimal)
                c1749Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1750 As Decimal
            Get
                Return c1750Field
            End Get
            Set(value As Decimal)
                c1750Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1751 As Decimal
            Get
                Return c1751Field
            End Get
            Set(value As Decimal)
                c1751Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1752 As Decimal
            Get
                Return c1752Field
            End Get
            Set(value As Decimal)
                c1752Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1753 As Decimal
            Get
                Return c1753Field
            End Get
            Set(value As Decimal)
                c1753Field = value
            End Set
        End Property

        '''<remarks/>
        Public Property c1754 As Decimal
            Get
                ' This declaration defines no constructor, so XmlSerializer creates instances
                ' through the implicit parameterless one, which it needs in order to build objects
                ' while reading.
                Return c1754Field
            End Get
            Set(value As Decimal)
                ' Assigning the same value twice does no harm, since the setter simply overwrites
                ' the field. No change notification is raised, so bindings or caches holding these
                ' values do not learn of updates on their own.
                c1754Field = value
            End Set
        End Property
    End Class

End Namespace
