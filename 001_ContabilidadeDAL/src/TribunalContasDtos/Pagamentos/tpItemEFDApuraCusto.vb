Imports System.Runtime.Serialization.Formatters
Imports System.Xml.Serialization

Namespace TribunalContasDtos.Pagamentos

    ''' <summary>
    ''' Flat list of cost-item codes. XmlSerializer writes and reads the string in each member's
    ''' XmlEnumAttribute, never the member name, so that string is the wire format and must not
    ''' change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
    Public Enum tpItemEFDApuraCusto

        ''' <summary>
        ''' Value 0, so this is also what an unassigned field or a fresh array element of this type
        ''' holds. Such a value is written out as "01.00.00", not left out.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.00.00")>
        Item010000

        <System.Xml.Serialization.XmlEnumAttribute("01.01.00")>
        Item010100

        <System.Xml.Serialization.XmlEnumAttribute("01.01.01")>
        Item010101

        ''' <summary>
        ''' Item010102 = 3. No member declares an explicit value, so each value comes only from
        ''' declaration order. Moving a member or inserting one above this one changes its number,
        ''' while its XML string stays the same.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.02")>
        Item010102

        ''' <summary>
        ''' Item010103 = 4. Codes are declared in ascending string order, so comparing two members
        ''' by value gives the same order as comparing their dotted codes as strings.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.03")>
        Item010103

        ''' <summary>
        ''' Item010104 = 5. Reading needs an exact match of the whole XmlEnum string. "1.1.4",
        ''' "01.01.4" or "010104" match no member, and Deserialize throws InvalidOperationException
        ''' instead of returning a default.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.04")>
        Item010104

        ''' <summary>
        ''' Item010105 = 6, the head value 1 plus leaf number 5.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.05")>
        Item010105

        ''' <summary>
        ''' Item010106 = 7. Renaming a member such as this one leaves the XML output unchanged, but
        ''' every reference to the old name in code stops compiling.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.06")>
        Item010106

        ''' <summary>
        ''' Item010107 = 8. Enum.Parse matches member names or numbers, not XmlEnum strings, so
        ''' parsing "01.01.07" fails. The name it accepts is "Item010107".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.07")>
        Item010107

        <System.Xml.Serialization.XmlEnumAttribute("01.01.08")>
        Item010108

        <System.Xml.Serialization.XmlEnumAttribute("01.01.09")>
        Item010109

        ''' <summary>
        ''' Item010110 = 11. Leaf numbers are zero-padded to two digits, which keeps "01.01.10"
        ''' after "01.01.09" when codes are sorted as strings. That padding is what lets value order
        ''' and string order agree.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.10")>
        Item010110

        <System.Xml.Serialization.XmlEnumAttribute("01.01.11")>
        Item010111

        <System.Xml.Serialization.XmlEnumAttribute("01.01.12")>
        Item010112

        <System.Xml.Serialization.XmlEnumAttribute("01.01.13")>
        Item010113

        <System.Xml.Serialization.XmlEnumAttribute("01.01.14")>
        Item010114

        ''' <summary>
        ''' Item010115 = 16, the last leaf of 01.01. Values 1 to 16 are exactly the head and leaves
        ''' of subgroup 01.01, and value 17 starts the next subgroup.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.15")>
        Item010115

        ''' <summary>
        ''' Leaf counts differ between subgroups. 01.01 runs to 15 but 01.02 stops at 14, so
        ''' "01.02.15" matches no member and fails to read.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.00")>
        Item010200

        ''' <summary>
        ''' Item010201 = 18, the head value 17 plus leaf 1.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.01")>
        Item010201

        <System.Xml.Serialization.XmlEnumAttribute("01.02.02")>
        Item010202

        <System.Xml.Serialization.XmlEnumAttribute("01.02.03")>
        Item010203

        <System.Xml.Serialization.XmlEnumAttribute("01.02.04")>
        Item010204

        <System.Xml.Serialization.XmlEnumAttribute("01.02.05")>
        Item010205

        <System.Xml.Serialization.XmlEnumAttribute("01.02.06")>
        Item010206

        <System.Xml.Serialization.XmlEnumAttribute("01.02.07")>
        Item010207

        ''' <summary>
        ''' Item010208 = 25, that is 17 + 8.
        ''' </summary>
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
        ''' Item010214 = 31, the last leaf of 01.02. A subgroup's range runs from its head to one
        ''' below the next head, here 17 to 31.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.14")>
        Item010214

        ''' <summary>
        ''' Last subgroup of group 01. Its leaves run 01 to 10, and Item010310 = 42.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.00")>
        Item010300

        ''' <summary>
        ''' Item010301 = 33, that is 32 + 1.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.01")>
        Item010301

        <System.Xml.Serialization.XmlEnumAttribute("01.03.02")>
        Item010302

        <System.Xml.Serialization.XmlEnumAttribute("01.03.03")>
        Item010303

        <System.Xml.Serialization.XmlEnumAttribute("01.03.04")>
        Item010304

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
        ''' Item010310 closes group 01, which spans values 0 to 42. That is the group head, three
        ''' subgroup heads and 39 leaves (15 + 14 + 10).
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("01.03.10")>
        Item010310

        ''' <summary>
        ''' Group 02 starts at value 43. Subgroup 02.01 has 21 leaves and 02.02 has 25, so the group
        ''' holds 49 members, values 43 to 91.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.00.00")>
        Item020000

        ''' <summary>
        ''' Item020100 = 44. A group head has no leaves of its own, so the first subgroup head takes
        ''' the group head's value plus one. This holds for all twelve groups.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.00")>
        Item020100

        <System.Xml.Serialization.XmlEnumAttribute("02.01.01")>
        Item020101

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

        ''' <summary>
        ''' Item020109 = 53, that is 44 + 9.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.09")>
        Item020109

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
        ''' Item020121 = 65, the last leaf of 02.01, which spans 44 to 65.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.21")>
        Item020121

        ''' <summary>
        ''' Subgroup head at value 66. Its leaves run to "02.02.25", the highest leaf number in the
        ''' list.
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

        ''' <summary>
        ''' Item020205 = 71, that is 66 + 5.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.05")>
        Item020205

        <System.Xml.Serialization.XmlEnumAttribute("02.02.06")>
        Item020206

        <System.Xml.Serialization.XmlEnumAttribute("02.02.07")>
        Item020207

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

        ''' <summary>
        ''' Item020215 = 81, that is 66 + 15.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.15")>
        Item020215

        <System.Xml.Serialization.XmlEnumAttribute("02.02.16")>
        Item020216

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
        ''' Item020225 = 91 closes group 02. The next value, 92, is the group head 03.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.25")>
        Item020225

        ''' <summary>
        ''' Group 03 starts at value 92 and holds 37 members, values 92 to 128. Subgroups 03.02 and
        ''' 03.06 have a single leaf each.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.00.00")>
        Item030000

        ''' <summary>
        ''' Item030100 = 93, one above its group head.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.00")>
        Item030100

        <System.Xml.Serialization.XmlEnumAttribute("03.01.01")>
        Item030101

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

        ''' <summary>
        ''' Item030107 = 100, that is 93 + 7.
        ''' </summary>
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

        ''' <summary>
        ''' Item030116 = 109, the last leaf of 03.01, so 03.01 spans 93 to 109.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.16")>
        Item030116

        ''' <summary>
        ''' Only "03.02.01" exists under this head. "03.02.02" matches no member.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.00")>
        Item030200

        ''' <summary>
        ''' Item030201 = 111. The next value, 112, is already the head 03.03.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.01")>
        Item030201

        ''' <summary>
        ''' Item030300 = 112. A head's value depends on how many leaves every earlier subgroup has,
        ''' so it cannot be worked out from its code alone. 93 plus 17 for 03.01 gives 110 for
        ''' 03.02.00, and adding 2 for 03.02 gives 112.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.00")>
        Item030300

        <System.Xml.Serialization.XmlEnumAttribute("03.03.01")>
        Item030301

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

        ''' <summary>
        ''' Item030308 = 120, that is 112 + 8, the last leaf of 03.03.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.08")>
        Item030308

        ''' <summary>
        ''' Subgroups 03.04 and 03.05 each have two leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.04.00")>
        Item030400

        ''' <summary>
        ''' Item030401 = 122, that is 121 + 1.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.04.01")>
        Item030401

        <System.Xml.Serialization.XmlEnumAttribute("03.04.02")>
        Item030402

        ''' <summary>
        ''' Item030500 = 124, right after Item030402 = 123.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.05.00")>
        Item030500

        <System.Xml.Serialization.XmlEnumAttribute("03.05.01")>
        Item030501

        ''' <summary>
        ''' Item030502 = 126 ends subgroup 03.05. The next member is the head 03.06.00 at 127.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.05.02")>
        Item030502

        ''' <summary>
        ''' The last subgroup of group 03 has one leaf, "03.06.01". Item030601 = 128.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("03.06.00")>
        Item030600

        <System.Xml.Serialization.XmlEnumAttribute("03.06.01")>
        Item030601

        ''' <summary>
        ''' Group 04 starts at value 129 and holds 47 members, values 129 to 175. Its nine subgroups
        ''' have 2, 2, 9, 4, 3, 0, 3, 11 and 3 leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.00.00")>
        Item040000

        ''' <summary>
        ''' Item040100 = 130. Subgroups 04.01 and 04.02 each hold a head and two leaves, three
        ''' values each: 130 to 132 and 133 to 135.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.00")>
        Item040100

        <System.Xml.Serialization.XmlEnumAttribute("04.01.01")>
        Item040101

        <System.Xml.Serialization.XmlEnumAttribute("04.01.02")>
        Item040102

        <System.Xml.Serialization.XmlEnumAttribute("04.02.00")>
        Item040200

        <System.Xml.Serialization.XmlEnumAttribute("04.02.01")>
        Item040201

        <System.Xml.Serialization.XmlEnumAttribute("04.02.02")>
        Item040202

        ''' <summary>
        ''' Item040300 = 136, and its nine leaves take 137 to 145.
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

        ''' <summary>
        ''' Item040307 = 143, that is 136 + 7.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.03.07")>
        Item040307

        <System.Xml.Serialization.XmlEnumAttribute("04.03.08")>
        Item040308

        <System.Xml.Serialization.XmlEnumAttribute("04.03.09")>
        Item040309

        ''' <summary>
        ''' Item040400 = 146, with four leaves at 147 to 150.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.04.00")>
        Item040400

        <System.Xml.Serialization.XmlEnumAttribute("04.04.01")>
        Item040401

        <System.Xml.Serialization.XmlEnumAttribute("04.04.02")>
        Item040402

        <System.Xml.Serialization.XmlEnumAttribute("04.04.03")>
        Item040403

        ''' <summary>
        ''' Item040404 = 150, the last leaf of 04.04.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.04.04")>
        Item040404

        ''' <summary>
        ''' Item040500 = 151, with leaves 152 to 154.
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
        ''' No leaf follows 04.06.00. This subgroup head is the finest code in its branch, and
        ''' "04.06.01" matches no member.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.06.00")>
        Item040600

        ''' <summary>
        ''' Item040700 = 156, one above Item040600 = 155. Because 04.06 has no leaves, the two heads
        ''' sit on adjacent values, and the range from 04.06.00 to one below the next head is the
        ''' single value 155.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.07.00")>
        Item040700

        <System.Xml.Serialization.XmlEnumAttribute("04.07.01")>
        Item040701

        <System.Xml.Serialization.XmlEnumAttribute("04.07.02")>
        Item040702

        ''' <summary>
        ''' Item040703 = 159, the last leaf of 04.07.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.07.03")>
        Item040703

        ''' <summary>
        ''' Largest subgroup in group 04, with leaves 01 to 11.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.08.00")>
        Item040800

        ''' <summary>
        ''' Item040801 = 161, that is 160 + 1.
        ''' </summary>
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

        <System.Xml.Serialization.XmlEnumAttribute("04.08.09")>
        Item040809

        ''' <summary>
        ''' Item040810 = 170, that is 160 + 10.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.08.10")>
        Item040810

        ''' <summary>
        ''' Item040811 = 171, the last leaf of 04.08, so 04.08 spans 160 to 171.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.08.11")>
        Item040811

        ''' <summary>
        ''' Item040900 = 172.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.09.00")>
        Item040900

        <System.Xml.Serialization.XmlEnumAttribute("04.09.01")>
        Item040901

        <System.Xml.Serialization.XmlEnumAttribute("04.09.02")>
        Item040902

        ''' <summary>
        ''' Item040903 = 175 closes group 04. Value 176 is the head 05.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("04.09.03")>
        Item040903

        ''' <summary>
        ''' Group 05 starts at value 176 and holds 37 members, values 176 to 212. Its eight
        ''' subgroups have 4, 4, 4, 4, 6, 0, 3 and 3 leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.00.00")>
        Item050000

        ''' <summary>
        ''' Item050100 = 177. Subgroups 05.01 to 05.04 each have four leaves and so take five
        ''' values, which puts their heads at 177, 182, 187 and 192.
        ''' </summary>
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
        ''' Item050200 = 182, that is 177 + 5.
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

        ''' <summary>
        ''' Item050300 = 187, that is 182 + 5.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.00")>
        Item050300

        <System.Xml.Serialization.XmlEnumAttribute("05.03.01")>
        Item050301

        <System.Xml.Serialization.XmlEnumAttribute("05.03.02")>
        Item050302

        <System.Xml.Serialization.XmlEnumAttribute("05.03.03")>
        Item050303

        <System.Xml.Serialization.XmlEnumAttribute("05.03.04")>
        Item050304

        ''' <summary>
        ''' Item050400 = 192, that is 187 + 5.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.04.00")>
        Item050400

        <System.Xml.Serialization.XmlEnumAttribute("05.04.01")>
        Item050401

        <System.Xml.Serialization.XmlEnumAttribute("05.04.02")>
        Item050402

        <System.Xml.Serialization.XmlEnumAttribute("05.04.03")>
        Item050403

        ''' <summary>
        ''' Item050404 = 196, the last leaf of 05.04.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.04.04")>
        Item050404

        ''' <summary>
        ''' The only subgroup of group 05 with six leaves. "05.05.06" is its last.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.00")>
        Item050500

        ''' <summary>
        ''' Item050501 = 198, that is 197 + 1.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.01")>
        Item050501

        <System.Xml.Serialization.XmlEnumAttribute("05.05.02")>
        Item050502

        <System.Xml.Serialization.XmlEnumAttribute("05.05.03")>
        Item050503

        <System.Xml.Serialization.XmlEnumAttribute("05.05.04")>
        Item050504

        <System.Xml.Serialization.XmlEnumAttribute("05.05.05")>
        Item050505

        ''' <summary>
        ''' Item050506 = 203, that is 197 + 6.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.06")>
        Item050506

        ''' <summary>
        ''' No leaf follows 05.06.00, so this head is the finest code in its branch.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.00")>
        Item050600

        ''' <summary>
        ''' Item050700 = 205, directly above Item050600 = 204, since the leafless head 05.06.00
        ''' takes a single value.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.07.00")>
        Item050700

        <System.Xml.Serialization.XmlEnumAttribute("05.07.01")>
        Item050701

        <System.Xml.Serialization.XmlEnumAttribute("05.07.02")>
        Item050702

        <System.Xml.Serialization.XmlEnumAttribute("05.07.03")>
        Item050703

        ''' <summary>
        ''' Item050800 = 209, with leaves 210 to 212.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.08.00")>
        Item050800

        <System.Xml.Serialization.XmlEnumAttribute("05.08.01")>
        Item050801

        <System.Xml.Serialization.XmlEnumAttribute("05.08.02")>
        Item050802

        ''' <summary>
        ''' Item050803 = 212 closes group 05. Value 213 is the head 06.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("05.08.03")>
        Item050803

        ''' <summary>
        ''' Group 06 starts at value 213 and holds 6 members, values 213 to 218.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.00.00")>
        Item060000

        ''' <summary>
        ''' 06.01.00 has no leaves. The next member is already the subgroup head 06.02.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.00")>
        Item060100

        ''' <summary>
        ''' Subgroup 06.02 has three leaves, 01 to 03.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.00")>
        Item060200

        ''' <summary>
        ''' Item060201 = 216, that is 215 + 1. Three heads in a row come before the first leaf of
        ''' group 06: 213 (06.00.00), 214 (06.01.00) and 215 (06.02.00).
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.01")>
        Item060201

        <System.Xml.Serialization.XmlEnumAttribute("06.02.02")>
        Item060202

        ''' <summary>
        ''' Item060203 = 218 closes group 06. At six members it is the smallest group that has any
        ''' leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.03")>
        Item060203

        ''' <summary>
        ''' Group 07 starts at value 219 and holds 34 members, values 219 to 252. Its subgroups have
        ''' 15, 9 and 6 leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.00.00")>
        Item070000

        ''' <summary>
        ''' Item070100 = 220.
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

        ''' <summary>
        ''' Item070107 = 227, that is 220 + 7.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.07")>
        Item070107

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

        ''' <summary>
        ''' Item070115 = 235, the last leaf of 07.01, which spans 220 to 235.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.15")>
        Item070115

        ''' <summary>
        ''' Item070200 = 236, with nine leaves at 237 to 245.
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

        <System.Xml.Serialization.XmlEnumAttribute("07.02.07")>
        Item070207

        <System.Xml.Serialization.XmlEnumAttribute("07.02.08")>
        Item070208

        ''' <summary>
        ''' Item070209 = 245, that is 236 + 9.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.09")>
        Item070209

        ''' <summary>
        ''' Item070300 = 246, with leaves 247 to 252.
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
        ''' Item070306 = 252 closes group 07. Value 253 is the head 08.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.06")>
        Item070306

        ''' <summary>
        ''' Group 08 starts at value 253 and holds 43 members, values 253 to 295. Its nine subgroups
        ''' have 2, 2, 8, 4, 3, 5, 4, 2 and 3 leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.00.00")>
        Item080000

        ''' <summary>
        ''' Item080100 = 254. As in group 04, the first two subgroups hold two leaves each, so their
        ''' heads are 254 and 257.
        ''' </summary>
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
        ''' Item080300 = 260, with eight leaves at 261 to 268.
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

        <System.Xml.Serialization.XmlEnumAttribute("08.03.06")>
        Item080306

        <System.Xml.Serialization.XmlEnumAttribute("08.03.07")>
        Item080307

        ''' <summary>
        ''' Item080308 = 268, that is 260 + 8.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.03.08")>
        Item080308

        ''' <summary>
        ''' Item080400 = 269.
        ''' </summary>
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

        ''' <summary>
        ''' Item080500 = 274, with leaves 275 to 277.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.05.00")>
        Item080500

        <System.Xml.Serialization.XmlEnumAttribute("08.05.01")>
        Item080501

        <System.Xml.Serialization.XmlEnumAttribute("08.05.02")>
        Item080502

        <System.Xml.Serialization.XmlEnumAttribute("08.05.03")>
        Item080503

        ''' <summary>
        ''' Item080600 = 278, with five leaves at 279 to 283.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.06.00")>
        Item080600

        <System.Xml.Serialization.XmlEnumAttribute("08.06.01")>
        Item080601

        <System.Xml.Serialization.XmlEnumAttribute("08.06.02")>
        Item080602

        <System.Xml.Serialization.XmlEnumAttribute("08.06.03")>
        Item080603

        <System.Xml.Serialization.XmlEnumAttribute("08.06.04")>
        Item080604

        <System.Xml.Serialization.XmlEnumAttribute("08.06.05")>
        Item080605

        ''' <summary>
        ''' Item080700 = 284.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.07.00")>
        Item080700

        <System.Xml.Serialization.XmlEnumAttribute("08.07.01")>
        Item080701

        <System.Xml.Serialization.XmlEnumAttribute("08.07.02")>
        Item080702

        <System.Xml.Serialization.XmlEnumAttribute("08.07.03")>
        Item080703

        <System.Xml.Serialization.XmlEnumAttribute("08.07.04")>
        Item080704

        ''' <summary>
        ''' Item080800 = 289.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.08.00")>
        Item080800

        <System.Xml.Serialization.XmlEnumAttribute("08.08.01")>
        Item080801

        <System.Xml.Serialization.XmlEnumAttribute("08.08.02")>
        Item080802

        ''' <summary>
        ''' Item080900 = 292, the last subgroup head of group 08.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.09.00")>
        Item080900

        <System.Xml.Serialization.XmlEnumAttribute("08.09.01")>
        Item080901

        <System.Xml.Serialization.XmlEnumAttribute("08.09.02")>
        Item080902

        ''' <summary>
        ''' Item080903 = 295 closes group 08. Value 296 is the head 09.00.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("08.09.03")>
        Item080903

        ''' <summary>
        ''' Group 09 starts at value 296. It has nine subgroups, each with leaves 01 to 16, so each
        ''' takes 17 values.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.00.00")>
        Item090000

        ''' <summary>
        ''' Item090100 = 297, that is 296 + 1. From here the subgroups of 09 have equal size, so a
        ''' head 09.0n.00 has value 297 + (n − 1) × 17. For n = 6 that gives 382.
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

        ''' <summary>
        ''' Item090107 = 304, that is 297 + 7.
        ''' </summary>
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
        ''' Item090116 = 313, the last leaf of 09.01.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.16")>
        Item090116

        ''' <summary>
        ''' Item090200 = 314, that is 297 + 17.
        ''' </summary>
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

        ''' <summary>
        ''' Item090208 = 322, that is 314 + 8.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.08")>
        Item090208

        <System.Xml.Serialization.XmlEnumAttribute("09.02.09")>
        Item090209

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
        ''' Item090300 = 331, that is 297 + 2 × 17.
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

        ''' <summary>
        ''' Item090316 = 347, one below the head 09.04.00.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.16")>
        Item090316

        ''' <summary>
        ''' Subgroup head at value 348 (297 + 3 × 17). Its leaves run 349 to 364.
        ''' </summary>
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
        ''' Item090500 = 365, that is 297 + 4 × 17.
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

        ''' <summary>
        ''' Item090510 = 375, that is 365 + 10.
        ''' </summary>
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

        ''' <summary>
        ''' Item090600 = 382, that is 297 + 5 × 17.
        ''' </summary>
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
        ''' Item090700 = 399, that is 297 + 6 × 17.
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

        ''' <summary>
        ''' Subgroup head at value 416, right after Item090716 = 415.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.08.00")>
        Item090800

        ''' <summary>
        ''' Item090801 = 417, that is 416 + 1.
        ''' </summary>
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
        ''' Last subgroup of group 09. Item090900 = 433 and Item090916 = 449.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("09.09.00")>
        Item090900

        ''' <summary>
        ''' Item090901 = 434, that is 433 + 1.
        ''' </summary>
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
        ''' Group 10 starts at value 450. Like group 09, it has subgroups of 17 values each, but
        ''' only seven of them, 10.01 to 10.07.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.00.00")>
        Item100000

        ''' <summary>
        ''' Item100100 = 451. Group 10 follows the same 17-value pattern: 10.0n.00 = 451 + (n − 1) ×
        ''' 17, so 10.07.00 is 451 + 102 = 553.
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
        ''' Item100200 = 468, that is 451 + 17.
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

        ''' <summary>
        ''' Item100300 = 485, that is 451 + 2 × 17.
        ''' </summary>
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
        ''' Item100400 = 502, that is 451 + 3 × 17.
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

        ''' <summary>
        ''' Item100500 = 519, that is 451 + 4 × 17.
        ''' </summary>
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
        ''' Item100600 = 536, that is 451 + 5 × 17.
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
        ''' Last subgroup of group 10. "10.08.00" matches no member.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.00")>
        Item100700

        ''' <summary>
        ''' Item100701 = 554, that is 553 + 1.
        ''' </summary>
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

        ''' <summary>
        ''' Item100716 = 569, the last leaf in the list. Every member after it is a head, with
        ''' values 570 to 576.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.16")>
        Item100716

        ''' <summary>
        ''' Group 11 starts at value 570. It has only heads, 11.00.00, 11.01.00 and 11.02.00, and no
        ''' leaf codes.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("11.00.00")>
        Item110000

        ''' <summary>
        ''' This subgroup head is the finest code in its branch. "11.01.01" matches no member.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.00")>
        Item110100

        ''' <summary>
        ''' Item110200 = 572 closes group 11, just before the group head 12.00.00 at 573.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.00")>
        Item110200

        ''' <summary>
        ''' Group 12 starts at value 573. Like group 11, it has only the group head and three
        ''' subgroup heads without leaves.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.00.00")>
        Item120000

        ''' <summary>
        ''' Item120100 = 574. Values run from 0 to 576 without a gap, so each of these 577 integers
        ''' is a defined member and Enum.IsDefined returns True for each of them.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.00")>
        Item120100

        ''' <summary>
        ''' Item120200 = 575. An integer outside 0 to 576 cast to this type has no XmlEnum string,
        ''' and XmlSerializer fails with InvalidOperationException when asked to write it.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.00")>
        Item120200

        ''' <summary>
        ''' Highest code and highest value, 576. A code added after it keeps every earlier number
        ''' unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.00")>
        Item120300
    End Enum

End Namespace
