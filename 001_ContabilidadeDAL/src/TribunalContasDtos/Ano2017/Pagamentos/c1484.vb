Imports System.Xml.Serialization

Namespace TribunalContasDtos.Ano2017.Pagamentos

    ''' <summary>
    ''' This is a closed list of three-level dotted codes. XmlSerializer writes and reads each
    ''' member as the string in its XmlEnum attribute, never as the member name or the number. The
    ''' attribute text is therefore the value that appears in the document, and the name only has to
    ''' be a legal identifier. The GeneratedCode attribute records that the xsd tool produced this
    ''' type. The namespace in the XmlType and XmlRoot attributes decides the qualified names the
    ''' serializer writes and expects when reading, so changing it changes what documents look like
    ''' and what they must look like to be read. AnonymousType True means the type has no schema
    ''' type name of its own. IsNullable False stops the serializer from writing xsi:nil when a
    ''' c1484 is the root element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
    Public Enum c1484

        ''' <summary>
        ''' Members take Integer values by position, counting from 0. This first member is 0,
        ''' Item010100 is 1 and Item010101 is 2. Inserting or removing a member anywhere but the end
        ''' shifts the value of every member after it, while the XML strings stay the same, so any
        ''' integer kept outside this enum would then name a different code. Because this member is
        ''' 0, it is also the value of any c1484 variable or field that is never assigned. Such a
        ''' field cannot be told apart from a deliberate "01.00.00".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.00.00")>
        Item010000

        ''' <summary>
        ''' The number of third-level entries differs from group to group. There are 15 under 01.01,
        ''' 14 under 01.02, 10 under 01.03, 21 under 02.01 and 25 under 02.02. A member's Integer
        ''' value therefore cannot be worked out from the digits of its code; it depends on how many
        ''' members come before it. For example, Item010200 is 17 because 01.01.00 has 15 entries
        ''' below it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.00")>
        Item010100

        ''' <summary>
        ''' When reading, XmlSerializer accepts only text that equals one of these attribute strings
        ''' exactly, leading zeros and dots included. Text such as "1.1.3", "01.01" or "01.01.03 "
        ''' matches no member, and deserialization throws InvalidOperationException.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.01")>
        Item010101

        ''' <summary>
        ''' Inside one second-level group the children are numbered 01, 02, 03 and upward with no
        ''' gap, and they sit right after their XX.YY.00 entry. A child's value is therefore its
        ''' group entry's value plus its last two digits. Here 01.01.00 is 1, so "01.01.02" is 1 + 2
        ''' = 3. The rule holds for every group in the enum, but the XX.YY.00 value itself still has
        ''' to be counted from the members declared before it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.02")>
        Item010102

        <System.Xml.Serialization.XmlEnumAttribute("01.01.03")>
        Item010103

        <System.Xml.Serialization.XmlEnumAttribute("01.01.04")>
        Item010104

        ''' <summary>
        ''' Value 1 + 5 = 6. No member sets an explicit value, so the values run from 0 to 576
        ''' without a gap. [Enum].IsDefined(GetType(c1484), 6) is therefore True, and IsDefined is
        ''' True for every Integer in that range and False for any Integer outside it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.05")>
        Item010105

        <System.Xml.Serialization.XmlEnumAttribute("01.01.06")>
        Item010106

        <System.Xml.Serialization.XmlEnumAttribute("01.01.07")>
        Item010107

        ''' <summary>
        ''' Value 1 + 7 = 8. [Enum].Parse(GetType(c1484), "Item010107") returns this member, and so
        ''' does Parse with "8", because Parse accepts a member name or a number. Neither of those
        ''' forms is the dotted text that XmlSerializer writes.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.08")>
        Item010108

        <System.Xml.Serialization.XmlEnumAttribute("01.01.09")>
        Item010109

        ''' <summary>
        ''' This is the first child whose last field goes past 09, at value 1 + 10 = 11. Under
        ''' ordinal string comparison "01.01.10" sorts after "01.01.09" only because 9 is written as
        ''' "09". An unpadded "9" would sort after "10" and break the match between string order and
        ''' value order.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.10")>
        Item010110

        <System.Xml.Serialization.XmlEnumAttribute("01.01.11")>
        Item010111

        <System.Xml.Serialization.XmlEnumAttribute("01.01.12")>
        Item010112

        ''' <summary>
        ''' Value 1 + 13 = 14. Each field has exactly two digits. The largest last field used
        ''' anywhere in the enum is 25, in group 02.02, so every code here is eight characters long
        ''' with dots at the third and sixth positions.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.13")>
        Item010113

        <System.Xml.Serialization.XmlEnumAttribute("01.01.14")>
        Item010114

        ''' <summary>
        ''' This is the last child of 01.01, at value 16, and 01.02.00 takes 17 right after it. A
        ''' sixteenth child inserted here would push 01.02.00 to 18 and raise every later value by
        ''' one, the top-level values listed further down included.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.15")>
        Item010115

        ''' <summary>
        ''' Second-level entries are full members, not just labels for their children, so "01.02.00"
        ''' is itself a value that can be written and read. Its value is the previous group entry 1,
        ''' plus the 15 children of 01.01, plus one: 1 + 15 + 1 = 17.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.00")>
        Item010200

        <System.Xml.Serialization.XmlEnumAttribute("01.02.01")>
        Item010201

        <System.Xml.Serialization.XmlEnumAttribute("01.02.02")>
        Item010202

        ''' <summary>
        ''' Names drop the dots and add the Item prefix because a Visual Basic identifier cannot
        ''' start with a digit or contain a dot. For example, "01.02.03" becomes Item010203. The
        ''' compiler does not check that the digits in a name match its attribute string, so a
        ''' mismatch would send a different code from the one the name suggests. ToString and
        ''' [Enum].Parse work with the name, not the dotted form: ToString gives "Item010203", and
        ''' only XmlSerializer produces "01.02.03".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.03")>
        Item010203

        ''' <summary>
        ''' Value 17 + 4 = 21. Outside serialization, the dotted text "01.02.04" can only be reached
        ''' by reflection. Get the field named by the member from GetType(c1484), read its
        ''' XmlEnumAttribute, and take that attribute's Name property, which holds the string given
        ''' in the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.04")>
        Item010204

        <System.Xml.Serialization.XmlEnumAttribute("01.02.05")>
        Item010205

        <System.Xml.Serialization.XmlEnumAttribute("01.02.06")>
        Item010206

        <System.Xml.Serialization.XmlEnumAttribute("01.02.07")>
        Item010207

        <System.Xml.Serialization.XmlEnumAttribute("01.02.08")>
        Item010208

        <System.Xml.Serialization.XmlEnumAttribute("01.02.09")>
        Item010209

        <System.Xml.Serialization.XmlEnumAttribute("01.02.10")>
        Item010210

        <System.Xml.Serialization.XmlEnumAttribute("01.02.11")>
        Item010211

        <System.Xml.Serialization.XmlEnumAttribute("01.02.12")>
        Item010212

        <System.Xml.Serialization.XmlEnumAttribute("01.02.13")>
        Item010213

        ''' <summary>
        ''' This is the last child of 01.02, at value 17 + 14 = 31. Group 01.02 stops one entry
        ''' earlier than 01.01, so a document holding "01.02.15" fails to read, while "01.01.15"
        ''' reads as Item010115.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.14")>
        Item010214

        ''' <summary>
        ''' Value 31 + 1 = 32. Group 01.03 has ten children, at 33 to 42, and it is the last group
        ''' under 01. That is why the next top-level entry, 02.00.00, lands at 43.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.00")>
        Item010300

        <System.Xml.Serialization.XmlEnumAttribute("01.03.01")>
        Item010301

        <System.Xml.Serialization.XmlEnumAttribute("01.03.02")>
        Item010302

        <System.Xml.Serialization.XmlEnumAttribute("01.03.03")>
        Item010303

        <System.Xml.Serialization.XmlEnumAttribute("01.03.04")>
        Item010304

        ''' <summary>
        ''' Value 32 + 5 = 37. CType(37, c1484) gives Item010305, and CInt(c1484.Item010305) gives
        ''' 37. The digits 010305 do not lead to 37 by themselves; the number comes only from the
        ''' member's position in the list.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.05")>
        Item010305

        <System.Xml.Serialization.XmlEnumAttribute("01.03.06")>
        Item010306

        <System.Xml.Serialization.XmlEnumAttribute("01.03.07")>
        Item010307

        <System.Xml.Serialization.XmlEnumAttribute("01.03.08")>
        Item010308

        <System.Xml.Serialization.XmlEnumAttribute("01.03.09")>
        Item010309

        ''' <summary>
        ''' This is the last child of 01.03 and the last member under top-level 01, at value 42. All
        ''' 43 members of group 01 hold exactly the values 0 to 42, so a value in that range always
        ''' belongs to a "01." code.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.10")>
        Item010310

        ''' <summary>
        ''' Each top-level code XX.00.00 comes first. Each XX.YY.00 follows it, and that entry's
        ''' XX.YY.ZZ entries come right after. Declaration order, Integer order and dotted-string
        ''' order therefore agree, and comparing two members' values orders them the same way as
        ''' comparing their strings. The top-level entries have these values: 02.00.00 is 43,
        ''' 03.00.00 is 92, 04.00.00 is 129, 05.00.00 is 176, 06.00.00 is 213, 07.00.00 is 219,
        ''' 08.00.00 is 253, 09.00.00 is 296, 10.00.00 is 450, 11.00.00 is 570 and 12.00.00 is 573.
        ''' A new code placed in sequence keeps the orders in agreement, but it raises each of these
        ''' values that comes after it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.00.00")>
        Item020000

        ''' <summary>
        ''' Value 44, right after 02.00.00 at 43. Top-level 02 has only two second-level groups,
        ''' 02.01 and 02.02. Both are large, so 02 still holds 49 members.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.00")>
        Item020100

        <System.Xml.Serialization.XmlEnumAttribute("02.01.01")>
        Item020101

        ''' <summary>
        ''' Value 44 + 2 = 46. [Enum].GetName(GetType(c1484), 46) returns "Item020102". It gives the
        ''' member name, not the dotted form, so the result cannot be used where the XML text is
        ''' expected.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.02")>
        Item020102

        <System.Xml.Serialization.XmlEnumAttribute("02.01.03")>
        Item020103

        <System.Xml.Serialization.XmlEnumAttribute("02.01.04")>
        Item020104

        <System.Xml.Serialization.XmlEnumAttribute("02.01.05")>
        Item020105

        <System.Xml.Serialization.XmlEnumAttribute("02.01.06")>
        Item020106

        <System.Xml.Serialization.XmlEnumAttribute("02.01.07")>
        Item020107

        <System.Xml.Serialization.XmlEnumAttribute("02.01.08")>
        Item020108

        <System.Xml.Serialization.XmlEnumAttribute("02.01.09")>
        Item020109

        ''' <summary>
        ''' Value 44 + 10 = 54. The same last field turns up in many groups; for example "02.02.10"
        ''' is 76. The last two digits alone never pick out a member, and all three fields are
        ''' needed.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.10")>
        Item020110

        <System.Xml.Serialization.XmlEnumAttribute("02.01.11")>
        Item020111

        <System.Xml.Serialization.XmlEnumAttribute("02.01.12")>
        Item020112

        <System.Xml.Serialization.XmlEnumAttribute("02.01.13")>
        Item020113

        <System.Xml.Serialization.XmlEnumAttribute("02.01.14")>
        Item020114

        <System.Xml.Serialization.XmlEnumAttribute("02.01.15")>
        Item020115

        <System.Xml.Serialization.XmlEnumAttribute("02.01.16")>
        Item020116

        <System.Xml.Serialization.XmlEnumAttribute("02.01.17")>
        Item020117

        <System.Xml.Serialization.XmlEnumAttribute("02.01.18")>
        Item020118

        <System.Xml.Serialization.XmlEnumAttribute("02.01.19")>
        Item020119

        <System.Xml.Serialization.XmlEnumAttribute("02.01.20")>
        Item020120

        ''' <summary>
        ''' This is the last child of 02.01, at value 44 + 21 = 65. There is no 02.01.22. That text,
        ''' like any code not declared in this enum, cannot be read into a c1484.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.21")>
        Item020121

        ''' <summary>
        ''' Value 66. This group has the most third-level entries in the enum, 25 of them, and they
        ''' fill values 67 to 91. It also reaches the highest last field used anywhere, 25.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.00")>
        Item020200

        <System.Xml.Serialization.XmlEnumAttribute("02.02.01")>
        Item020201

        <System.Xml.Serialization.XmlEnumAttribute("02.02.02")>
        Item020202

        <System.Xml.Serialization.XmlEnumAttribute("02.02.03")>
        Item020203

        <System.Xml.Serialization.XmlEnumAttribute("02.02.04")>
        Item020204

        <System.Xml.Serialization.XmlEnumAttribute("02.02.05")>
        Item020205

        <System.Xml.Serialization.XmlEnumAttribute("02.02.06")>
        Item020206

        <System.Xml.Serialization.XmlEnumAttribute("02.02.07")>
        Item020207

        ''' <summary>
        ''' Value 66 + 8 = 74. Subtracting two members' values gives the distance between their last
        ''' fields only when both are in the same group. Item020208 minus Item020203 is 5, but
        ''' Item020208 minus Item020108 is 74 − 52 = 22, not 100.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.08")>
        Item020208

        <System.Xml.Serialization.XmlEnumAttribute("02.02.09")>
        Item020209

        <System.Xml.Serialization.XmlEnumAttribute("02.02.10")>
        Item020210

        <System.Xml.Serialization.XmlEnumAttribute("02.02.11")>
        Item020211

        <System.Xml.Serialization.XmlEnumAttribute("02.02.12")>
        Item020212

        <System.Xml.Serialization.XmlEnumAttribute("02.02.13")>
        Item020213

        <System.Xml.Serialization.XmlEnumAttribute("02.02.14")>
        Item020214

        <System.Xml.Serialization.XmlEnumAttribute("02.02.15")>
        Item020215

        <System.Xml.Serialization.XmlEnumAttribute("02.02.16")>
        Item020216

        ''' <summary>
        ''' Value 66 + 17 = 83. Only groups 02.01 and 02.02 have a last field above 16 anywhere in
        ''' the enum. Codes such as "01.01.17" or "09.01.17" are therefore not members and fail to
        ''' read.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.17")>
        Item020217

        <System.Xml.Serialization.XmlEnumAttribute("02.02.18")>
        Item020218

        <System.Xml.Serialization.XmlEnumAttribute("02.02.19")>
        Item020219

        <System.Xml.Serialization.XmlEnumAttribute("02.02.20")>
        Item020220

        <System.Xml.Serialization.XmlEnumAttribute("02.02.21")>
        Item020221

        <System.Xml.Serialization.XmlEnumAttribute("02.02.22")>
        Item020222

        <System.Xml.Serialization.XmlEnumAttribute("02.02.23")>
        Item020223

        <System.Xml.Serialization.XmlEnumAttribute("02.02.24")>
        Item020224

        ''' <summary>
        ''' This is the last child of 02.02, at value 91. It closes top-level 02, which spans 43 to
        ''' 91, 49 members in all, and 03.00.00 follows at 92.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.25")>
        Item020225

        ''' <summary>
        ''' Value 92. Top-level 03 has six second-level groups with 16, 1, 8, 2, 2 and 1 children,
        ''' so its members run from 92 to 128. The group sizes differ widely, so the value of a
        ''' given 03 code can only be found by counting or by the group-entry-plus-last-field rule.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.00.00")>
        Item030000

        ''' <summary>
        ''' Value 93, and its 16 children take 94 to 109. Group 03.01 is the only group outside
        ''' top-levels 09 and 10 with exactly 16 children.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.00")>
        Item030100

        <System.Xml.Serialization.XmlEnumAttribute("03.01.01")>
        Item030101

        ''' <summary>
        ''' Value 93 + 2 = 95. No member sets the underlying type, so c1484 is stored as an Integer.
        ''' The highest value, 576, is far inside that range, so adding members cannot overflow it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.02")>
        Item030102

        <System.Xml.Serialization.XmlEnumAttribute("03.01.03")>
        Item030103

        <System.Xml.Serialization.XmlEnumAttribute("03.01.04")>
        Item030104

        <System.Xml.Serialization.XmlEnumAttribute("03.01.05")>
        Item030105

        <System.Xml.Serialization.XmlEnumAttribute("03.01.06")>
        Item030106

        <System.Xml.Serialization.XmlEnumAttribute("03.01.07")>
        Item030107

        <System.Xml.Serialization.XmlEnumAttribute("03.01.08")>
        Item030108

        <System.Xml.Serialization.XmlEnumAttribute("03.01.09")>
        Item030109

        <System.Xml.Serialization.XmlEnumAttribute("03.01.10")>
        Item030110

        <System.Xml.Serialization.XmlEnumAttribute("03.01.11")>
        Item030111

        <System.Xml.Serialization.XmlEnumAttribute("03.01.12")>
        Item030112

        <System.Xml.Serialization.XmlEnumAttribute("03.01.13")>
        Item030113

        <System.Xml.Serialization.XmlEnumAttribute("03.01.14")>
        Item030114

        <System.Xml.Serialization.XmlEnumAttribute("03.01.15")>
        Item030115

        <System.Xml.Serialization.XmlEnumAttribute("03.01.16")>
        Item030116

        ''' <summary>
        ''' Value 110, after the children of 03.01 at 94 to 109. Group 03.02 has a single child,
        ''' 03.02.01 at 111, so "03.02.02" and higher cannot be read.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.00")>
        Item030200

        <System.Xml.Serialization.XmlEnumAttribute("03.02.01")>
        Item030201

        ''' <summary>
        ''' Value 110 + 1 child + 1 = 112. Its eight children take 113 to 120.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.00")>
        Item030300

        <System.Xml.Serialization.XmlEnumAttribute("03.03.01")>
        Item030301

        ''' <summary>
        ''' Value 112 + 2 = 114. XmlSerializer uses the same attribute strings in both directions,
        ''' so a c1484 written and read back always comes back as the same member. Writing
        ''' Item030302 and reading the result gives Item030302 again.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.02")>
        Item030302

        <System.Xml.Serialization.XmlEnumAttribute("03.03.03")>
        Item030303

        <System.Xml.Serialization.XmlEnumAttribute("03.03.04")>
        Item030304

        <System.Xml.Serialization.XmlEnumAttribute("03.03.05")>
        Item030305

        <System.Xml.Serialization.XmlEnumAttribute("03.03.06")>
        Item030306

        <System.Xml.Serialization.XmlEnumAttribute("03.03.07")>
        Item030307

        <System.Xml.Serialization.XmlEnumAttribute("03.03.08")>
        Item030308

        ''' <summary>
        ''' Value 121, and its two children are 122 and 123. Group 03.04 and the next group, 03.05,
        ''' have the same shape, so their members differ by exactly 3: 03.05.00 is 124.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.04.00")>
        Item030400

        <System.Xml.Serialization.XmlEnumAttribute("03.04.01")>
        Item030401

        <System.Xml.Serialization.XmlEnumAttribute("03.04.02")>
        Item030402

        ''' <summary>
        ''' Value 124, with children 03.05.01 at 125 and 03.05.02 at 126.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.05.00")>
        Item030500

        <System.Xml.Serialization.XmlEnumAttribute("03.05.01")>
        Item030501

        <System.Xml.Serialization.XmlEnumAttribute("03.05.02")>
        Item030502

        ''' <summary>
        ''' Value 127. Its only child, 03.06.01, is 128, the last member of top-level 03 before
        ''' 04.00.00 at 129.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.06.00")>
        Item030600

        <System.Xml.Serialization.XmlEnumAttribute("03.06.01")>
        Item030601

        <System.Xml.Serialization.XmlEnumAttribute("04.00.00")>
        Item040000

        ''' <summary>
        ''' Value 130. Top-level 04 has nine second-level groups, 04.01 to 04.09, with 2, 2, 9, 4,
        ''' 3, 0, 3, 11 and 3 children. That is 37 children, 9 group entries and the top entry, 47
        ''' members from 129 to 175.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.00")>
        Item040100

        <System.Xml.Serialization.XmlEnumAttribute("04.01.01")>
        Item040101

        ''' <summary>
        ''' This is the last child of 04.01, at value 130 + 2 = 132. The next group entry, 04.02.00,
        ''' is 133, and its children are 134 and 135.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.02")>
        Item040102

        <System.Xml.Serialization.XmlEnumAttribute("04.02.00")>
        Item040200

        <System.Xml.Serialization.XmlEnumAttribute("04.02.01")>
        Item040201

        <System.Xml.Serialization.XmlEnumAttribute("04.02.02")>
        Item040202

        ''' <summary>
        ''' Value 136. This group has nine children, 137 to 145. Its last code is "04.03.09", and
        ''' the next member is "04.04.00", not "04.03.10".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.03.00")>
        Item040300

        <System.Xml.Serialization.XmlEnumAttribute("04.03.01")>
        Item040301

        <System.Xml.Serialization.XmlEnumAttribute("04.03.02")>
        Item040302

        <System.Xml.Serialization.XmlEnumAttribute("04.03.03")>
        Item040303

        <System.Xml.Serialization.XmlEnumAttribute("04.03.04")>
        Item040304

        <System.Xml.Serialization.XmlEnumAttribute("04.03.05")>
        Item040305

        <System.Xml.Serialization.XmlEnumAttribute("04.03.06")>
        Item040306

        <System.Xml.Serialization.XmlEnumAttribute("04.03.07")>
        Item040307

        <System.Xml.Serialization.XmlEnumAttribute("04.03.08")>
        Item040308

        <System.Xml.Serialization.XmlEnumAttribute("04.03.09")>
        Item040309

        ''' <summary>
        ''' Value 146, with four children at 147 to 150.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.04.00")>
        Item040400

        <System.Xml.Serialization.XmlEnumAttribute("04.04.01")>
        Item040401

        ''' <summary>
        ''' Value 146 + 3 = 149. [Enum].GetValues(GetType(c1484)) returns all 577 values in
        ''' ascending order. Because the values are assigned by position, that order is also the
        ''' declaration order and the dotted-string order.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.04.02")>
        Item040402

        <System.Xml.Serialization.XmlEnumAttribute("04.04.03")>
        Item040403

        <System.Xml.Serialization.XmlEnumAttribute("04.04.04")>
        Item040404

        ''' <summary>
        ''' Value 151, with three children at 152 to 154. The childless 04.06.00 follows at 155.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.05.00")>
        Item040500

        <System.Xml.Serialization.XmlEnumAttribute("04.05.01")>
        Item040501

        <System.Xml.Serialization.XmlEnumAttribute("04.05.02")>
        Item040502

        <System.Xml.Serialization.XmlEnumAttribute("04.05.03")>
        Item040503

        ''' <summary>
        ''' 04.06.00 has no third-level entries and is followed directly by 04.07.00. A second-level
        ''' code does not need children. The same holds for 05.06.00 and 06.01.00. Input such as
        ''' "04.06.01" matches no member and fails to read.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.06.00")>
        Item040600

        ''' <summary>
        ''' Value 156, only one more than 04.06.00 at 155, because that group has no children to
        ''' count. Its three children are 157 to 159.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.07.00")>
        Item040700

        <System.Xml.Serialization.XmlEnumAttribute("04.07.01")>
        Item040701

        ''' <summary>
        ''' Value 156 + 2 = 158. Group 04.07 is the group after the one with no children. Adding a
        ''' child to 04.06 would raise this value and all later ones by one.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.07.02")>
        Item040702

        <System.Xml.Serialization.XmlEnumAttribute("04.07.03")>
        Item040703

        ''' <summary>
        ''' Value 160. This group has eleven children, 161 to 171, the most of any group under
        ''' top-level 04.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.08.00")>
        Item040800

        <System.Xml.Serialization.XmlEnumAttribute("04.08.01")>
        Item040801

        <System.Xml.Serialization.XmlEnumAttribute("04.08.02")>
        Item040802

        <System.Xml.Serialization.XmlEnumAttribute("04.08.03")>
        Item040803

        <System.Xml.Serialization.XmlEnumAttribute("04.08.04")>
        Item040804

        <System.Xml.Serialization.XmlEnumAttribute("04.08.05")>
        Item040805

        <System.Xml.Serialization.XmlEnumAttribute("04.08.06")>
        Item040806

        <System.Xml.Serialization.XmlEnumAttribute("04.08.07")>
        Item040807

        <System.Xml.Serialization.XmlEnumAttribute("04.08.08")>
        Item040808

        ''' <summary>
        ''' Value 160 + 9 = 169. "04.08.09" and "04.03.09" share their last field but lie 24 apart
        ''' in value, because eleven other members fall between the two group entries 136 and 160.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.08.09")>
        Item040809

        <System.Xml.Serialization.XmlEnumAttribute("04.08.10")>
        Item040810

        <System.Xml.Serialization.XmlEnumAttribute("04.08.11")>
        Item040811

        ''' <summary>
        ''' Value 172, with three children at 173 to 175. Group 04.09 ends top-level 04; 05.00.00
        ''' follows at 176.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.09.00")>
        Item040900

        <System.Xml.Serialization.XmlEnumAttribute("04.09.01")>
        Item040901

        <System.Xml.Serialization.XmlEnumAttribute("04.09.02")>
        Item040902

        <System.Xml.Serialization.XmlEnumAttribute("04.09.03")>
        Item040903

        ''' <summary>
        ''' Eight second-level groups follow, 05.01 to 05.08, with 4, 4, 4, 4, 6, 0, 3 and 3
        ''' children. Top-level 05 therefore covers 176 to 212, 37 members.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.00.00")>
        Item050000

        <System.Xml.Serialization.XmlEnumAttribute("05.01.00")>
        Item050100

        <System.Xml.Serialization.XmlEnumAttribute("05.01.01")>
        Item050101

        <System.Xml.Serialization.XmlEnumAttribute("05.01.02")>
        Item050102

        <System.Xml.Serialization.XmlEnumAttribute("05.01.03")>
        Item050103

        <System.Xml.Serialization.XmlEnumAttribute("05.01.04")>
        Item050104

        ''' <summary>
        ''' Value 182 = 177 + 4 + 1. The first four groups under 05 each have four children, so
        ''' their group entries are spaced five apart: 177, 182, 187 and 192.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.00")>
        Item050200

        <System.Xml.Serialization.XmlEnumAttribute("05.02.01")>
        Item050201

        <System.Xml.Serialization.XmlEnumAttribute("05.02.02")>
        Item050202

        <System.Xml.Serialization.XmlEnumAttribute("05.02.03")>
        Item050203

        <System.Xml.Serialization.XmlEnumAttribute("05.02.04")>
        Item050204

        <System.Xml.Serialization.XmlEnumAttribute("05.03.00")>
        Item050300

        <System.Xml.Serialization.XmlEnumAttribute("05.03.01")>
        Item050301

        ''' <summary>
        ''' Value 187 + 2 = 189. Because the groups 05.01 to 05.04 are the same size, "05.03.02" is
        ''' exactly 5 above "05.02.02" at 184 and 5 below "05.04.02" at 194.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.02")>
        Item050302

        <System.Xml.Serialization.XmlEnumAttribute("05.03.03")>
        Item050303

        <System.Xml.Serialization.XmlEnumAttribute("05.03.04")>
        Item050304

        <System.Xml.Serialization.XmlEnumAttribute("05.04.00")>
        Item050400

        <System.Xml.Serialization.XmlEnumAttribute("05.04.01")>
        Item050401

        <System.Xml.Serialization.XmlEnumAttribute("05.04.02")>
        Item050402

        <System.Xml.Serialization.XmlEnumAttribute("05.04.03")>
        Item050403

        <System.Xml.Serialization.XmlEnumAttribute("05.04.04")>
        Item050404

        ''' <summary>
        ''' Value 197. This group has six children, 198 to 203, the most of any group under 05.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.00")>
        Item050500

        <System.Xml.Serialization.XmlEnumAttribute("05.05.01")>
        Item050501

        <System.Xml.Serialization.XmlEnumAttribute("05.05.02")>
        Item050502

        <System.Xml.Serialization.XmlEnumAttribute("05.05.03")>
        Item050503

        <System.Xml.Serialization.XmlEnumAttribute("05.05.04")>
        Item050504

        ''' <summary>
        ''' Value 197 + 5 = 202. The last child of this group, "05.05.06", is 203, and the childless
        ''' 05.06.00 comes right after at 204.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.05")>
        Item050505

        <System.Xml.Serialization.XmlEnumAttribute("05.05.06")>
        Item050506

        ''' <summary>
        ''' Value 204. The next member, 05.07.00, is 205, only one higher, because this group entry
        ''' has no children between them.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.00")>
        Item050600

        <System.Xml.Serialization.XmlEnumAttribute("05.07.00")>
        Item050700

        <System.Xml.Serialization.XmlEnumAttribute("05.07.01")>
        Item050701

        ''' <summary>
        ''' Value 205 + 2 = 207. Group 05.07 has three children, 206 to 208, and 05.08.00 follows at
        ''' 209.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.07.02")>
        Item050702

        <System.Xml.Serialization.XmlEnumAttribute("05.07.03")>
        Item050703

        ''' <summary>
        ''' Value 209, with three children at 210 to 212. This is the end of top-level 05.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.08.00")>
        Item050800

        <System.Xml.Serialization.XmlEnumAttribute("05.08.01")>
        Item050801

        <System.Xml.Serialization.XmlEnumAttribute("05.08.02")>
        Item050802

        <System.Xml.Serialization.XmlEnumAttribute("05.08.03")>
        Item050803

        ''' <summary>
        ''' Top-level 06 holds only six members: 06.00.00 at 213, the childless 06.01.00 at 214,
        ''' 06.02.00 at 215, and that group's three children at 216 to 218.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.00.00")>
        Item060000

        <System.Xml.Serialization.XmlEnumAttribute("06.01.00")>
        Item060100

        <System.Xml.Serialization.XmlEnumAttribute("06.02.00")>
        Item060200

        <System.Xml.Serialization.XmlEnumAttribute("06.02.01")>
        Item060201

        ''' <summary>
        ''' Value 215 + 2 = 217. "06.02.03" at 218 is the last member of 06, and 07.00.00 follows at
        ''' 219.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.02")>
        Item060202

        <System.Xml.Serialization.XmlEnumAttribute("06.02.03")>
        Item060203

        ''' <summary>
        ''' Three groups follow, with 15, 9 and 6 children. Top-level 07 therefore covers 219 to
        ''' 252, 34 members.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.00.00")>
        Item070000

        ''' <summary>
        ''' Value 220. Its fifteen children take 221 to 235, one fewer than the 16 in 03.01, so
        ''' "07.01.16" does not exist.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.00")>
        Item070100

        <System.Xml.Serialization.XmlEnumAttribute("07.01.01")>
        Item070101

        <System.Xml.Serialization.XmlEnumAttribute("07.01.02")>
        Item070102

        <System.Xml.Serialization.XmlEnumAttribute("07.01.03")>
        Item070103

        <System.Xml.Serialization.XmlEnumAttribute("07.01.04")>
        Item070104

        <System.Xml.Serialization.XmlEnumAttribute("07.01.05")>
        Item070105

        <System.Xml.Serialization.XmlEnumAttribute("07.01.06")>
        Item070106

        <System.Xml.Serialization.XmlEnumAttribute("07.01.07")>
        Item070107

        ''' <summary>
        ''' Value 220 + 8 = 228. Select Case and comparisons on c1484 work on these Integers. A test
        ''' such as c &gt;= Item070100 AndAlso c &lt;= Item070115 covers exactly the group entry and
        ''' its fifteen children, because they are contiguous.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.08")>
        Item070108

        <System.Xml.Serialization.XmlEnumAttribute("07.01.09")>
        Item070109

        <System.Xml.Serialization.XmlEnumAttribute("07.01.10")>
        Item070110

        <System.Xml.Serialization.XmlEnumAttribute("07.01.11")>
        Item070111

        <System.Xml.Serialization.XmlEnumAttribute("07.01.12")>
        Item070112

        <System.Xml.Serialization.XmlEnumAttribute("07.01.13")>
        Item070113

        <System.Xml.Serialization.XmlEnumAttribute("07.01.14")>
        Item070114

        <System.Xml.Serialization.XmlEnumAttribute("07.01.15")>
        Item070115

        ''' <summary>
        ''' Value 236, with nine children at 237 to 245.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.00")>
        Item070200

        <System.Xml.Serialization.XmlEnumAttribute("07.02.01")>
        Item070201

        <System.Xml.Serialization.XmlEnumAttribute("07.02.02")>
        Item070202

        <System.Xml.Serialization.XmlEnumAttribute("07.02.03")>
        Item070203

        <System.Xml.Serialization.XmlEnumAttribute("07.02.04")>
        Item070204

        <System.Xml.Serialization.XmlEnumAttribute("07.02.05")>
        Item070205

        <System.Xml.Serialization.XmlEnumAttribute("07.02.06")>
        Item070206

        ''' <summary>
        ''' Value 236 + 7 = 243. Only the third field changes inside a group, so stepping from one
        ''' child to the next always adds exactly one to the value.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.07")>
        Item070207

        <System.Xml.Serialization.XmlEnumAttribute("07.02.08")>
        Item070208

        <System.Xml.Serialization.XmlEnumAttribute("07.02.09")>
        Item070209

        ''' <summary>
        ''' Value 246. Its six children take 247 to 252.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.00")>
        Item070300

        <System.Xml.Serialization.XmlEnumAttribute("07.03.01")>
        Item070301

        <System.Xml.Serialization.XmlEnumAttribute("07.03.02")>
        Item070302

        <System.Xml.Serialization.XmlEnumAttribute("07.03.03")>
        Item070303

        <System.Xml.Serialization.XmlEnumAttribute("07.03.04")>
        Item070304

        <System.Xml.Serialization.XmlEnumAttribute("07.03.05")>
        Item070305

        ''' <summary>
        ''' This is the last child of 07.03 and the last member of 07, at 246 + 6 = 252. The next
        ''' member, 08.00.00, is 253.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.06")>
        Item070306

        ''' <summary>
        ''' Nine groups follow, 08.01 to 08.09, with 2, 2, 8, 4, 3, 5, 4, 2 and 3 children.
        ''' Top-level 08 therefore covers 253 to 295, 43 members, ending one below 09.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.00.00")>
        Item080000

        <System.Xml.Serialization.XmlEnumAttribute("08.01.00")>
        Item080100

        <System.Xml.Serialization.XmlEnumAttribute("08.01.01")>
        Item080101

        <System.Xml.Serialization.XmlEnumAttribute("08.01.02")>
        Item080102

        <System.Xml.Serialization.XmlEnumAttribute("08.02.00")>
        Item080200

        <System.Xml.Serialization.XmlEnumAttribute("08.02.01")>
        Item080201

        <System.Xml.Serialization.XmlEnumAttribute("08.02.02")>
        Item080202

        ''' <summary>
        ''' Value 260 = 257 + 2 + 1. Group 08.03 has eight children, 261 to 268, the most of any
        ''' group under 08.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.03.00")>
        Item080300

        <System.Xml.Serialization.XmlEnumAttribute("08.03.01")>
        Item080301

        <System.Xml.Serialization.XmlEnumAttribute("08.03.02")>
        Item080302

        <System.Xml.Serialization.XmlEnumAttribute("08.03.03")>
        Item080303

        <System.Xml.Serialization.XmlEnumAttribute("08.03.04")>
        Item080304

        <System.Xml.Serialization.XmlEnumAttribute("08.03.05")>
        Item080305

        ''' <summary>
        ''' Value 260 + 6 = 266.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.03.06")>
        Item080306

        <System.Xml.Serialization.XmlEnumAttribute("08.03.07")>
        Item080307

        <System.Xml.Serialization.XmlEnumAttribute("08.03.08")>
        Item080308

        <System.Xml.Serialization.XmlEnumAttribute("08.04.00")>
        Item080400

        <System.Xml.Serialization.XmlEnumAttribute("08.04.01")>
        Item080401

        <System.Xml.Serialization.XmlEnumAttribute("08.04.02")>
        Item080402

        <System.Xml.Serialization.XmlEnumAttribute("08.04.03")>
        Item080403

        <System.Xml.Serialization.XmlEnumAttribute("08.04.04")>
        Item080404

        <System.Xml.Serialization.XmlEnumAttribute("08.05.00")>
        Item080500

        <System.Xml.Serialization.XmlEnumAttribute("08.05.01")>
        Item080501

        <System.Xml.Serialization.XmlEnumAttribute("08.05.02")>
        Item080502

        <System.Xml.Serialization.XmlEnumAttribute("08.05.03")>
        Item080503

        ''' <summary>
        ''' Value 278, with five children at 279 to 283. Group 08.07.00 follows at 284.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.06.00")>
        Item080600

        <System.Xml.Serialization.XmlEnumAttribute("08.06.01")>
        Item080601

        <System.Xml.Serialization.XmlEnumAttribute("08.06.02")>
        Item080602

        ''' <summary>
        ''' Value 278 + 3 = 281. In the whole enum the second field never goes above 09. Codes such
        ''' as "08.10.00" are not members, and the group entries under each top-level entry run from
        ''' 01 to at most 09.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.06.03")>
        Item080603

        <System.Xml.Serialization.XmlEnumAttribute("08.06.04")>
        Item080604

        <System.Xml.Serialization.XmlEnumAttribute("08.06.05")>
        Item080605

        <System.Xml.Serialization.XmlEnumAttribute("08.07.00")>
        Item080700

        <System.Xml.Serialization.XmlEnumAttribute("08.07.01")>
        Item080701

        <System.Xml.Serialization.XmlEnumAttribute("08.07.02")>
        Item080702

        ''' <summary>
        ''' Value 284 + 3 = 287. Group 08.07 has four children, 285 to 288.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.07.03")>
        Item080703

        <System.Xml.Serialization.XmlEnumAttribute("08.07.04")>
        Item080704

        <System.Xml.Serialization.XmlEnumAttribute("08.08.00")>
        Item080800

        <System.Xml.Serialization.XmlEnumAttribute("08.08.01")>
        Item080801

        <System.Xml.Serialization.XmlEnumAttribute("08.08.02")>
        Item080802

        ''' <summary>
        ''' Value 292, with three children at 293 to 295. This closes top-level 08.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.09.00")>
        Item080900

        <System.Xml.Serialization.XmlEnumAttribute("08.09.01")>
        Item080901

        <System.Xml.Serialization.XmlEnumAttribute("08.09.02")>
        Item080902

        <System.Xml.Serialization.XmlEnumAttribute("08.09.03")>
        Item080903

        ''' <summary>
        ''' Groups 09.01 to 09.09 each have exactly 16 children, numbered 01 to 16, so each group
        ''' takes 17 values including its XX.YY.00 entry. From 09.00.00 at 296, the entries run to
        ''' 09.09.16 at 449. For example, 09.02.00 is 296 + 1 + 17 = 314.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.00.00")>
        Item090000

        ''' <summary>
        ''' Value 297. Under top-level 09 a group entry works out as 280 + 17 × YY, so 09.01.00 is
        ''' 297 and 09.09.00 is 433. A child adds its last two digits, so 09.05.07 is 280 + 85 + 7 =
        ''' 372.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.00")>
        Item090100

        <System.Xml.Serialization.XmlEnumAttribute("09.01.01")>
        Item090101

        <System.Xml.Serialization.XmlEnumAttribute("09.01.02")>
        Item090102

        <System.Xml.Serialization.XmlEnumAttribute("09.01.03")>
        Item090103

        <System.Xml.Serialization.XmlEnumAttribute("09.01.04")>
        Item090104

        <System.Xml.Serialization.XmlEnumAttribute("09.01.05")>
        Item090105

        <System.Xml.Serialization.XmlEnumAttribute("09.01.06")>
        Item090106

        <System.Xml.Serialization.XmlEnumAttribute("09.01.07")>
        Item090107

        <System.Xml.Serialization.XmlEnumAttribute("09.01.08")>
        Item090108

        <System.Xml.Serialization.XmlEnumAttribute("09.01.09")>
        Item090109

        <System.Xml.Serialization.XmlEnumAttribute("09.01.10")>
        Item090110

        <System.Xml.Serialization.XmlEnumAttribute("09.01.11")>
        Item090111

        <System.Xml.Serialization.XmlEnumAttribute("09.01.12")>
        Item090112

        <System.Xml.Serialization.XmlEnumAttribute("09.01.13")>
        Item090113

        <System.Xml.Serialization.XmlEnumAttribute("09.01.14")>
        Item090114

        <System.Xml.Serialization.XmlEnumAttribute("09.01.15")>
        Item090115

        ''' <summary>
        ''' This is the last child of 09.01, at value 297 + 16 = 313. With the formula above,
        ''' 09.02.00 is 280 + 34 = 314.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.16")>
        Item090116

        <System.Xml.Serialization.XmlEnumAttribute("09.02.00")>
        Item090200

        <System.Xml.Serialization.XmlEnumAttribute("09.02.01")>
        Item090201

        <System.Xml.Serialization.XmlEnumAttribute("09.02.02")>
        Item090202

        <System.Xml.Serialization.XmlEnumAttribute("09.02.03")>
        Item090203

        <System.Xml.Serialization.XmlEnumAttribute("09.02.04")>
        Item090204

        <System.Xml.Serialization.XmlEnumAttribute("09.02.05")>
        Item090205

        <System.Xml.Serialization.XmlEnumAttribute("09.02.06")>
        Item090206

        <System.Xml.Serialization.XmlEnumAttribute("09.02.07")>
        Item090207

        <System.Xml.Serialization.XmlEnumAttribute("09.02.08")>
        Item090208

        <System.Xml.Serialization.XmlEnumAttribute("09.02.09")>
        Item090209

        ''' <summary>
        ''' Value 314 + 10 = 324.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.10")>
        Item090210

        <System.Xml.Serialization.XmlEnumAttribute("09.02.11")>
        Item090211

        <System.Xml.Serialization.XmlEnumAttribute("09.02.12")>
        Item090212

        <System.Xml.Serialization.XmlEnumAttribute("09.02.13")>
        Item090213

        <System.Xml.Serialization.XmlEnumAttribute("09.02.14")>
        Item090214

        <System.Xml.Serialization.XmlEnumAttribute("09.02.15")>
        Item090215

        <System.Xml.Serialization.XmlEnumAttribute("09.02.16")>
        Item090216

        ''' <summary>
        ''' Value 280 + 17 × 3 = 331, with children at 332 to 347.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.00")>
        Item090300

        <System.Xml.Serialization.XmlEnumAttribute("09.03.01")>
        Item090301

        <System.Xml.Serialization.XmlEnumAttribute("09.03.02")>
        Item090302

        <System.Xml.Serialization.XmlEnumAttribute("09.03.03")>
        Item090303

        <System.Xml.Serialization.XmlEnumAttribute("09.03.04")>
        Item090304

        <System.Xml.Serialization.XmlEnumAttribute("09.03.05")>
        Item090305

        <System.Xml.Serialization.XmlEnumAttribute("09.03.06")>
        Item090306

        <System.Xml.Serialization.XmlEnumAttribute("09.03.07")>
        Item090307

        <System.Xml.Serialization.XmlEnumAttribute("09.03.08")>
        Item090308

        <System.Xml.Serialization.XmlEnumAttribute("09.03.09")>
        Item090309

        <System.Xml.Serialization.XmlEnumAttribute("09.03.10")>
        Item090310

        <System.Xml.Serialization.XmlEnumAttribute("09.03.11")>
        Item090311

        <System.Xml.Serialization.XmlEnumAttribute("09.03.12")>
        Item090312

        <System.Xml.Serialization.XmlEnumAttribute("09.03.13")>
        Item090313

        <System.Xml.Serialization.XmlEnumAttribute("09.03.14")>
        Item090314

        <System.Xml.Serialization.XmlEnumAttribute("09.03.15")>
        Item090315

        <System.Xml.Serialization.XmlEnumAttribute("09.03.16")>
        Item090316

        <System.Xml.Serialization.XmlEnumAttribute("09.04.00")>
        Item090400

        <System.Xml.Serialization.XmlEnumAttribute("09.04.01")>
        Item090401

        <System.Xml.Serialization.XmlEnumAttribute("09.04.02")>
        Item090402

        <System.Xml.Serialization.XmlEnumAttribute("09.04.03")>
        Item090403

        <System.Xml.Serialization.XmlEnumAttribute("09.04.04")>
        Item090404

        ''' <summary>
        ''' Value 348 + 5 = 353, where 348 is 280 + 17 × 4, the value of 09.04.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.05")>
        Item090405

        <System.Xml.Serialization.XmlEnumAttribute("09.04.06")>
        Item090406

        <System.Xml.Serialization.XmlEnumAttribute("09.04.07")>
        Item090407

        <System.Xml.Serialization.XmlEnumAttribute("09.04.08")>
        Item090408

        <System.Xml.Serialization.XmlEnumAttribute("09.04.09")>
        Item090409

        <System.Xml.Serialization.XmlEnumAttribute("09.04.10")>
        Item090410

        <System.Xml.Serialization.XmlEnumAttribute("09.04.11")>
        Item090411

        <System.Xml.Serialization.XmlEnumAttribute("09.04.12")>
        Item090412

        <System.Xml.Serialization.XmlEnumAttribute("09.04.13")>
        Item090413

        <System.Xml.Serialization.XmlEnumAttribute("09.04.14")>
        Item090414

        <System.Xml.Serialization.XmlEnumAttribute("09.04.15")>
        Item090415

        <System.Xml.Serialization.XmlEnumAttribute("09.04.16")>
        Item090416

        ''' <summary>
        ''' Value 280 + 17 × 5 = 365, with children at 366 to 381.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.05.00")>
        Item090500

        <System.Xml.Serialization.XmlEnumAttribute("09.05.01")>
        Item090501

        <System.Xml.Serialization.XmlEnumAttribute("09.05.02")>
        Item090502

        <System.Xml.Serialization.XmlEnumAttribute("09.05.03")>
        Item090503

        <System.Xml.Serialization.XmlEnumAttribute("09.05.04")>
        Item090504

        <System.Xml.Serialization.XmlEnumAttribute("09.05.05")>
        Item090505

        <System.Xml.Serialization.XmlEnumAttribute("09.05.06")>
        Item090506

        <System.Xml.Serialization.XmlEnumAttribute("09.05.07")>
        Item090507

        <System.Xml.Serialization.XmlEnumAttribute("09.05.08")>
        Item090508

        <System.Xml.Serialization.XmlEnumAttribute("09.05.09")>
        Item090509

        <System.Xml.Serialization.XmlEnumAttribute("09.05.10")>
        Item090510

        <System.Xml.Serialization.XmlEnumAttribute("09.05.11")>
        Item090511

        <System.Xml.Serialization.XmlEnumAttribute("09.05.12")>
        Item090512

        <System.Xml.Serialization.XmlEnumAttribute("09.05.13")>
        Item090513

        <System.Xml.Serialization.XmlEnumAttribute("09.05.14")>
        Item090514

        <System.Xml.Serialization.XmlEnumAttribute("09.05.15")>
        Item090515

        <System.Xml.Serialization.XmlEnumAttribute("09.05.16")>
        Item090516

        <System.Xml.Serialization.XmlEnumAttribute("09.06.00")>
        Item090600

        <System.Xml.Serialization.XmlEnumAttribute("09.06.01")>
        Item090601

        <System.Xml.Serialization.XmlEnumAttribute("09.06.02")>
        Item090602

        <System.Xml.Serialization.XmlEnumAttribute("09.06.03")>
        Item090603

        <System.Xml.Serialization.XmlEnumAttribute("09.06.04")>
        Item090604

        <System.Xml.Serialization.XmlEnumAttribute("09.06.05")>
        Item090605

        ''' <summary>
        ''' Value 382 + 6 = 388. Here 382 is 09.06.00, that is 280 + 17 × 6.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.06.06")>
        Item090606

        <System.Xml.Serialization.XmlEnumAttribute("09.06.07")>
        Item090607

        <System.Xml.Serialization.XmlEnumAttribute("09.06.08")>
        Item090608

        <System.Xml.Serialization.XmlEnumAttribute("09.06.09")>
        Item090609

        <System.Xml.Serialization.XmlEnumAttribute("09.06.10")>
        Item090610

        <System.Xml.Serialization.XmlEnumAttribute("09.06.11")>
        Item090611

        <System.Xml.Serialization.XmlEnumAttribute("09.06.12")>
        Item090612

        <System.Xml.Serialization.XmlEnumAttribute("09.06.13")>
        Item090613

        <System.Xml.Serialization.XmlEnumAttribute("09.06.14")>
        Item090614

        <System.Xml.Serialization.XmlEnumAttribute("09.06.15")>
        Item090615

        <System.Xml.Serialization.XmlEnumAttribute("09.06.16")>
        Item090616

        ''' <summary>
        ''' Value 280 + 17 × 7 = 399, with children at 400 to 415.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.07.00")>
        Item090700

        <System.Xml.Serialization.XmlEnumAttribute("09.07.01")>
        Item090701

        <System.Xml.Serialization.XmlEnumAttribute("09.07.02")>
        Item090702

        <System.Xml.Serialization.XmlEnumAttribute("09.07.03")>
        Item090703

        <System.Xml.Serialization.XmlEnumAttribute("09.07.04")>
        Item090704

        <System.Xml.Serialization.XmlEnumAttribute("09.07.05")>
        Item090705

        <System.Xml.Serialization.XmlEnumAttribute("09.07.06")>
        Item090706

        <System.Xml.Serialization.XmlEnumAttribute("09.07.07")>
        Item090707

        <System.Xml.Serialization.XmlEnumAttribute("09.07.08")>
        Item090708

        <System.Xml.Serialization.XmlEnumAttribute("09.07.09")>
        Item090709

        <System.Xml.Serialization.XmlEnumAttribute("09.07.10")>
        Item090710

        <System.Xml.Serialization.XmlEnumAttribute("09.07.11")>
        Item090711

        <System.Xml.Serialization.XmlEnumAttribute("09.07.12")>
        Item090712

        <System.Xml.Serialization.XmlEnumAttribute("09.07.13")>
        Item090713

        <System.Xml.Serialization.XmlEnumAttribute("09.07.14")>
        Item090714

        <System.Xml.Serialization.XmlEnumAttribute("09.07.15")>
        Item090715

        <System.Xml.Serialization.XmlEnumAttribute("09.07.16")>
        Item090716

        <System.Xml.Serialization.XmlEnumAttribute("09.08.00")>
        Item090800

        <System.Xml.Serialization.XmlEnumAttribute("09.08.01")>
        Item090801

        <System.Xml.Serialization.XmlEnumAttribute("09.08.02")>
        Item090802

        <System.Xml.Serialization.XmlEnumAttribute("09.08.03")>
        Item090803

        <System.Xml.Serialization.XmlEnumAttribute("09.08.04")>
        Item090804

        <System.Xml.Serialization.XmlEnumAttribute("09.08.05")>
        Item090805

        <System.Xml.Serialization.XmlEnumAttribute("09.08.06")>
        Item090806

        <System.Xml.Serialization.XmlEnumAttribute("09.08.07")>
        Item090807

        ''' <summary>
        ''' Value 416 + 8 = 424. Here 416 is 09.08.00, that is 280 + 17 × 8.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.08.08")>
        Item090808

        <System.Xml.Serialization.XmlEnumAttribute("09.08.09")>
        Item090809

        <System.Xml.Serialization.XmlEnumAttribute("09.08.10")>
        Item090810

        <System.Xml.Serialization.XmlEnumAttribute("09.08.11")>
        Item090811

        <System.Xml.Serialization.XmlEnumAttribute("09.08.12")>
        Item090812

        <System.Xml.Serialization.XmlEnumAttribute("09.08.13")>
        Item090813

        <System.Xml.Serialization.XmlEnumAttribute("09.08.14")>
        Item090814

        <System.Xml.Serialization.XmlEnumAttribute("09.08.15")>
        Item090815

        <System.Xml.Serialization.XmlEnumAttribute("09.08.16")>
        Item090816

        ''' <summary>
        ''' Value 280 + 17 × 9 = 433. This is the last group under 09, and its children take 434 to
        ''' 449.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.09.00")>
        Item090900

        <System.Xml.Serialization.XmlEnumAttribute("09.09.01")>
        Item090901

        <System.Xml.Serialization.XmlEnumAttribute("09.09.02")>
        Item090902

        <System.Xml.Serialization.XmlEnumAttribute("09.09.03")>
        Item090903

        <System.Xml.Serialization.XmlEnumAttribute("09.09.04")>
        Item090904

        <System.Xml.Serialization.XmlEnumAttribute("09.09.05")>
        Item090905

        <System.Xml.Serialization.XmlEnumAttribute("09.09.06")>
        Item090906

        <System.Xml.Serialization.XmlEnumAttribute("09.09.07")>
        Item090907

        <System.Xml.Serialization.XmlEnumAttribute("09.09.08")>
        Item090908

        <System.Xml.Serialization.XmlEnumAttribute("09.09.09")>
        Item090909

        <System.Xml.Serialization.XmlEnumAttribute("09.09.10")>
        Item090910

        <System.Xml.Serialization.XmlEnumAttribute("09.09.11")>
        Item090911

        <System.Xml.Serialization.XmlEnumAttribute("09.09.12")>
        Item090912

        <System.Xml.Serialization.XmlEnumAttribute("09.09.13")>
        Item090913

        <System.Xml.Serialization.XmlEnumAttribute("09.09.14")>
        Item090914

        <System.Xml.Serialization.XmlEnumAttribute("09.09.15")>
        Item090915

        <System.Xml.Serialization.XmlEnumAttribute("09.09.16")>
        Item090916

        ''' <summary>
        ''' The two-digit padding keeps plain ordinal string order correct across the change of
        ''' tens. "10.00.00" sorts after "09.09.16", just as its value 450 follows 449. Groups 10.01
        ''' to 10.07 each have exactly 16 children, so each group takes 17 values. This block covers
        ''' 450 to 569, and 10.07.16 is 569.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.00.00")>
        Item100000

        ''' <summary>
        ''' Value 451. Under top-level 10 a group entry works out as 434 + 17 × YY, so 10.07.00 is
        ''' 553. A child adds its last two digits, so 10.04.09 is 434 + 68 + 9 = 511. The groups
        ''' have the same shape as those under 09, but there are only seven of them.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.00")>
        Item100100

        <System.Xml.Serialization.XmlEnumAttribute("10.01.01")>
        Item100101

        <System.Xml.Serialization.XmlEnumAttribute("10.01.02")>
        Item100102

        <System.Xml.Serialization.XmlEnumAttribute("10.01.03")>
        Item100103

        <System.Xml.Serialization.XmlEnumAttribute("10.01.04")>
        Item100104

        <System.Xml.Serialization.XmlEnumAttribute("10.01.05")>
        Item100105

        <System.Xml.Serialization.XmlEnumAttribute("10.01.06")>
        Item100106

        <System.Xml.Serialization.XmlEnumAttribute("10.01.07")>
        Item100107

        <System.Xml.Serialization.XmlEnumAttribute("10.01.08")>
        Item100108

        <System.Xml.Serialization.XmlEnumAttribute("10.01.09")>
        Item100109

        ''' <summary>
        ''' Value 451 + 10 = 461.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.10")>
        Item100110

        <System.Xml.Serialization.XmlEnumAttribute("10.01.11")>
        Item100111

        <System.Xml.Serialization.XmlEnumAttribute("10.01.12")>
        Item100112

        <System.Xml.Serialization.XmlEnumAttribute("10.01.13")>
        Item100113

        <System.Xml.Serialization.XmlEnumAttribute("10.01.14")>
        Item100114

        <System.Xml.Serialization.XmlEnumAttribute("10.01.15")>
        Item100115

        <System.Xml.Serialization.XmlEnumAttribute("10.01.16")>
        Item100116

        ''' <summary>
        ''' Value 434 + 34 = 468, with children at 469 to 484.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.00")>
        Item100200

        <System.Xml.Serialization.XmlEnumAttribute("10.02.01")>
        Item100201

        <System.Xml.Serialization.XmlEnumAttribute("10.02.02")>
        Item100202

        <System.Xml.Serialization.XmlEnumAttribute("10.02.03")>
        Item100203

        <System.Xml.Serialization.XmlEnumAttribute("10.02.04")>
        Item100204

        <System.Xml.Serialization.XmlEnumAttribute("10.02.05")>
        Item100205

        <System.Xml.Serialization.XmlEnumAttribute("10.02.06")>
        Item100206

        <System.Xml.Serialization.XmlEnumAttribute("10.02.07")>
        Item100207

        <System.Xml.Serialization.XmlEnumAttribute("10.02.08")>
        Item100208

        <System.Xml.Serialization.XmlEnumAttribute("10.02.09")>
        Item100209

        <System.Xml.Serialization.XmlEnumAttribute("10.02.10")>
        Item100210

        <System.Xml.Serialization.XmlEnumAttribute("10.02.11")>
        Item100211

        <System.Xml.Serialization.XmlEnumAttribute("10.02.12")>
        Item100212

        <System.Xml.Serialization.XmlEnumAttribute("10.02.13")>
        Item100213

        <System.Xml.Serialization.XmlEnumAttribute("10.02.14")>
        Item100214

        <System.Xml.Serialization.XmlEnumAttribute("10.02.15")>
        Item100215

        <System.Xml.Serialization.XmlEnumAttribute("10.02.16")>
        Item100216

        <System.Xml.Serialization.XmlEnumAttribute("10.03.00")>
        Item100300

        <System.Xml.Serialization.XmlEnumAttribute("10.03.01")>
        Item100301

        <System.Xml.Serialization.XmlEnumAttribute("10.03.02")>
        Item100302

        <System.Xml.Serialization.XmlEnumAttribute("10.03.03")>
        Item100303

        <System.Xml.Serialization.XmlEnumAttribute("10.03.04")>
        Item100304

        <System.Xml.Serialization.XmlEnumAttribute("10.03.05")>
        Item100305

        ''' <summary>
        ''' Value 485 + 6 = 491. Here 485 is 10.03.00, that is 434 + 17 × 3.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.06")>
        Item100306

        <System.Xml.Serialization.XmlEnumAttribute("10.03.07")>
        Item100307

        <System.Xml.Serialization.XmlEnumAttribute("10.03.08")>
        Item100308

        <System.Xml.Serialization.XmlEnumAttribute("10.03.09")>
        Item100309

        <System.Xml.Serialization.XmlEnumAttribute("10.03.10")>
        Item100310

        <System.Xml.Serialization.XmlEnumAttribute("10.03.11")>
        Item100311

        <System.Xml.Serialization.XmlEnumAttribute("10.03.12")>
        Item100312

        <System.Xml.Serialization.XmlEnumAttribute("10.03.13")>
        Item100313

        <System.Xml.Serialization.XmlEnumAttribute("10.03.14")>
        Item100314

        <System.Xml.Serialization.XmlEnumAttribute("10.03.15")>
        Item100315

        <System.Xml.Serialization.XmlEnumAttribute("10.03.16")>
        Item100316

        ''' <summary>
        ''' Value 434 + 68 = 502, with children at 503 to 518.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.00")>
        Item100400

        <System.Xml.Serialization.XmlEnumAttribute("10.04.01")>
        Item100401

        <System.Xml.Serialization.XmlEnumAttribute("10.04.02")>
        Item100402

        <System.Xml.Serialization.XmlEnumAttribute("10.04.03")>
        Item100403

        <System.Xml.Serialization.XmlEnumAttribute("10.04.04")>
        Item100404

        <System.Xml.Serialization.XmlEnumAttribute("10.04.05")>
        Item100405

        <System.Xml.Serialization.XmlEnumAttribute("10.04.06")>
        Item100406

        <System.Xml.Serialization.XmlEnumAttribute("10.04.07")>
        Item100407

        <System.Xml.Serialization.XmlEnumAttribute("10.04.08")>
        Item100408

        <System.Xml.Serialization.XmlEnumAttribute("10.04.09")>
        Item100409

        <System.Xml.Serialization.XmlEnumAttribute("10.04.10")>
        Item100410

        <System.Xml.Serialization.XmlEnumAttribute("10.04.11")>
        Item100411

        <System.Xml.Serialization.XmlEnumAttribute("10.04.12")>
        Item100412

        <System.Xml.Serialization.XmlEnumAttribute("10.04.13")>
        Item100413

        <System.Xml.Serialization.XmlEnumAttribute("10.04.14")>
        Item100414

        <System.Xml.Serialization.XmlEnumAttribute("10.04.15")>
        Item100415

        <System.Xml.Serialization.XmlEnumAttribute("10.04.16")>
        Item100416

        <System.Xml.Serialization.XmlEnumAttribute("10.05.00")>
        Item100500

        <System.Xml.Serialization.XmlEnumAttribute("10.05.01")>
        Item100501

        <System.Xml.Serialization.XmlEnumAttribute("10.05.02")>
        Item100502

        <System.Xml.Serialization.XmlEnumAttribute("10.05.03")>
        Item100503

        <System.Xml.Serialization.XmlEnumAttribute("10.05.04")>
        Item100504

        <System.Xml.Serialization.XmlEnumAttribute("10.05.05")>
        Item100505

        <System.Xml.Serialization.XmlEnumAttribute("10.05.06")>
        Item100506

        <System.Xml.Serialization.XmlEnumAttribute("10.05.07")>
        Item100507

        <System.Xml.Serialization.XmlEnumAttribute("10.05.08")>
        Item100508

        ''' <summary>
        ''' Value 519 + 10 = 529. Here 519 is 10.05.00, that is 434 + 17 × 5.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.09")>
        Item100509

        <System.Xml.Serialization.XmlEnumAttribute("10.05.10")>
        Item100510

        <System.Xml.Serialization.XmlEnumAttribute("10.05.11")>
        Item100511

        <System.Xml.Serialization.XmlEnumAttribute("10.05.12")>
        Item100512

        <System.Xml.Serialization.XmlEnumAttribute("10.05.13")>
        Item100513

        <System.Xml.Serialization.XmlEnumAttribute("10.05.14")>
        Item100514

        <System.Xml.Serialization.XmlEnumAttribute("10.05.15")>
        Item100515

        <System.Xml.Serialization.XmlEnumAttribute("10.05.16")>
        Item100516

        ''' <summary>
        ''' Value 434 + 102 = 536, with children at 537 to 552.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.00")>
        Item100600

        <System.Xml.Serialization.XmlEnumAttribute("10.06.01")>
        Item100601

        <System.Xml.Serialization.XmlEnumAttribute("10.06.02")>
        Item100602

        <System.Xml.Serialization.XmlEnumAttribute("10.06.03")>
        Item100603

        <System.Xml.Serialization.XmlEnumAttribute("10.06.04")>
        Item100604

        <System.Xml.Serialization.XmlEnumAttribute("10.06.05")>
        Item100605

        <System.Xml.Serialization.XmlEnumAttribute("10.06.06")>
        Item100606

        <System.Xml.Serialization.XmlEnumAttribute("10.06.07")>
        Item100607

        <System.Xml.Serialization.XmlEnumAttribute("10.06.08")>
        Item100608

        <System.Xml.Serialization.XmlEnumAttribute("10.06.09")>
        Item100609

        <System.Xml.Serialization.XmlEnumAttribute("10.06.10")>
        Item100610

        <System.Xml.Serialization.XmlEnumAttribute("10.06.11")>
        Item100611

        <System.Xml.Serialization.XmlEnumAttribute("10.06.12")>
        Item100612

        <System.Xml.Serialization.XmlEnumAttribute("10.06.13")>
        Item100613

        <System.Xml.Serialization.XmlEnumAttribute("10.06.14")>
        Item100614

        <System.Xml.Serialization.XmlEnumAttribute("10.06.15")>
        Item100615

        <System.Xml.Serialization.XmlEnumAttribute("10.06.16")>
        Item100616

        ''' <summary>
        ''' Value 434 + 119 = 553. This is the last group with third-level entries in the enum; its
        ''' children take 554 to 569.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.00")>
        Item100700

        <System.Xml.Serialization.XmlEnumAttribute("10.07.01")>
        Item100701

        <System.Xml.Serialization.XmlEnumAttribute("10.07.02")>
        Item100702

        <System.Xml.Serialization.XmlEnumAttribute("10.07.03")>
        Item100703

        <System.Xml.Serialization.XmlEnumAttribute("10.07.04")>
        Item100704

        <System.Xml.Serialization.XmlEnumAttribute("10.07.05")>
        Item100705

        <System.Xml.Serialization.XmlEnumAttribute("10.07.06")>
        Item100706

        <System.Xml.Serialization.XmlEnumAttribute("10.07.07")>
        Item100707

        ''' <summary>
        ''' Value 553 + 8 = 561.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.08")>
        Item100708

        <System.Xml.Serialization.XmlEnumAttribute("10.07.09")>
        Item100709

        <System.Xml.Serialization.XmlEnumAttribute("10.07.10")>
        Item100710

        <System.Xml.Serialization.XmlEnumAttribute("10.07.11")>
        Item100711

        <System.Xml.Serialization.XmlEnumAttribute("10.07.12")>
        Item100712

        <System.Xml.Serialization.XmlEnumAttribute("10.07.13")>
        Item100713

        <System.Xml.Serialization.XmlEnumAttribute("10.07.14")>
        Item100714

        <System.Xml.Serialization.XmlEnumAttribute("10.07.15")>
        Item100715

        <System.Xml.Serialization.XmlEnumAttribute("10.07.16")>
        Item100716

        ''' <summary>
        ''' Groups 11 and 12 stop at the second level. No XX.YY.ZZ entry exists under 11.01.00,
        ''' 11.02.00, 12.01.00, 12.02.00 or 12.03.00, so a third-level code in these groups cannot
        ''' be read or written with this enum.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("11.00.00")>
        Item110000

        ''' <summary>
        ''' Value 571, one after 11.00.00 at 570. It is followed at once by 11.02.00 at 572, with no
        ''' children between them.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.00")>
        Item110100

        <System.Xml.Serialization.XmlEnumAttribute("11.02.00")>
        Item110200

        ''' <summary>
        ''' Value 573, three above 11.00.00, because top-level 11 holds only itself and two group
        ''' entries. The first field never goes above 12, so a code such as "13.00.00" is not a
        ''' member.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.00.00")>
        Item120000

        <System.Xml.Serialization.XmlEnumAttribute("12.01.00")>
        Item120100

        ''' <summary>
        ''' Value 575. Top-level 12 has three group entries, 574 to 576, and the enum ends with
        ''' 12.03.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.00")>
        Item120200

        ''' <summary>
        ''' This is the last member, with value 576, so the enum has 577 members. Appending new
        ''' members after it is the only change that leaves every existing value unchanged. An
        ''' Integer outside 0 to 576 can still be cast to c1484, but it has no member, and
        ''' XmlSerializer throws when asked to write it. The enum carries no Flags attribute, so
        ''' combining members with Or gives a number that has no member either, and writing that
        ''' value fails the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.00")>
        Item120300
    End Enum

End Namespace
