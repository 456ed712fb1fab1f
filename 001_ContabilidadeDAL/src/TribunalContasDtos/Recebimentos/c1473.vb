' Maps each dotted three-part receipt code to an enum member, so XmlSerializer writes and reads
' the code text such as "04.01.23" instead of the member name or number. Codes are grouped by
' their first pair, then their middle pair, with "00" in the trailing pairs marking the group
' entries such as "05.00.00" and "05.03.00". Numeric values are implicit, counting from zero in
' declaration order. Inserting a member therefore shifts every later number but leaves the XML
' text unchanged. On reading, XmlSerializer rejects any string not listed in an XmlEnum attribute.
Namespace TribunalContasDtos.Recebimentos

    ''' <summary>
    ''' The attributes tag the enum as xsd tool output and make it serializable. They also bind it
    ''' to the schema namespace given here, both as an anonymous schema type and as a root element.
    ''' IsNullable False means a root element of this type is not written as nil. The values are
    ''' value types, so an unset field or variable of this type holds zero, which is Item010000 and
    ''' serializes as "01.00.00". Keep the XmlEnum strings unique, because two members sharing one
    ''' string cannot be told apart when reading.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
    Public Enum c1473

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.00.00")>
        Item010000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.00")>
        Item010100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.01")>
        Item010101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.02")>
        Item010102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.00")>
        Item010200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.01")>
        Item010201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.02")>
        Item010202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.03")>
        Item010203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.04")>
        Item010204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.05")>
        Item010205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.06")>
        Item010206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.07")>
        Item010207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.99")>
        Item010299

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.00.00")>
        Item020000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.00")>
        Item020100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.01")>
        Item020101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.02")>
        Item020102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.03")>
        Item020103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.04")>
        Item020104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.05")>
        Item020105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.99")>
        Item020199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.00")>
        Item020200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.01")>
        Item020201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.02")>
        Item020202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.03")>
        Item020203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.04")>
        Item020204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.05")>
        Item020205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.06")>
        Item020206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.99")>
        Item020299

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.00.00")>
        Item030000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.00")>
        Item030100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.01")>
        Item030101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.02")>
        Item030102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.03")>
        Item030103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.00")>
        Item030200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.01")>
        Item030201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.02")>
        Item030202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.00")>
        Item030300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.01")>
        Item030301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.02")>
        Item030302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.99")>
        Item030399

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.00.00")>
        Item040000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.00")>
        Item040100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.01")>
        Item040101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.02")>
        Item040102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.03")>
        Item040103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.04")>
        Item040104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.05")>
        Item040105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.06")>
        Item040106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.07")>
        Item040107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.08")>
        Item040108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.09")>
        Item040109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.10")>
        Item040110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.11")>
        Item040111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.12")>
        Item040112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.13")>
        Item040113

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.14")>
        Item040114

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.15")>
        Item040115

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.16")>
        Item040116

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.17")>
        Item040117

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.18")>
        Item040118

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.19")>
        Item040119

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.20")>
        Item040120

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.21")>
        Item040121

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.22")>
        Item040122

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.23")>
        Item040123

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.99")>
        Item040199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.00")>
        Item040200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.01")>
        Item040201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.02")>
        Item040202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.03")>
        Item040203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.04")>
        Item040204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.99")>
        Item040299

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.00.00")>
        Item050000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.00")>
        Item050100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.01")>
        Item050101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.02")>
        Item050102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.00")>
        Item050200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.01")>
        Item050201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.02")>
        Item050202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.00")>
        Item050300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.01")>
        Item050301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.02")>
        Item050302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.03")>
        Item050303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.04")>
        Item050304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.05")>
        Item050305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.06")>
        Item050306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.04.00")>
        Item050400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.00")>
        Item050500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.00")>
        Item050600

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.01")>
        Item050601

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.02")>
        Item050602

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.03")>
        Item050603

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.07.00")>
        Item050700

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.08.00")>
        Item050800

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.09.00")>
        Item050900

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.00")>
        Item051000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.01")>
        Item051001

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.02")>
        Item051002

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.03")>
        Item051003

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.04")>
        Item051004

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.05")>
        Item051005

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.99")>
        Item051099

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.11.00")>
        Item051100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("05.11.01")>
        Item051101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.00.00")>
        Item060000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.00")>
        Item060100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.01")>
        Item060101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.02")>
        Item060102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.00")>
        Item060200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.01")>
        Item060201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.02")>
        Item060202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.00")>
        Item060300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.01")>
        Item060301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.02")>
        Item060302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.03")>
        Item060303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.04")>
        Item060304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.05")>
        Item060305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.06")>
        Item060306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.07")>
        Item060307

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.08")>
        Item060308

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.09")>
        Item060309

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.10")>
        Item060310

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.11")>
        Item060311

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.00")>
        Item060400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.01")>
        Item060401

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.02")>
        Item060402

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.03")>
        Item060403

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.04")>
        Item060404

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.05")>
        Item060405

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.06")>
        Item060406

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.07")>
        Item060407

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.00")>
        Item060500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.01")>
        Item060501

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.02")>
        Item060502

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.03")>
        Item060503

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.00")>
        Item060600

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.01")>
        Item060601

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.02")>
        Item060602

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.03")>
        Item060603

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.04")>
        Item060604

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.07.00")>
        Item060700

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.07.01")>
        Item060701

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.08.00")>
        Item060800

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.08.01")>
        Item060801

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.00")>
        Item060900

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.01")>
        Item060901

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.02")>
        Item060902

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.03")>
        Item060903

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.04")>
        Item060904

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.05")>
        Item060905

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.06")>
        Item060906

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.00.00")>
        Item070000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.00")>
        Item070100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.01")>
        Item070101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.02")>
        Item070102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.03")>
        Item070103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.04")>
        Item070104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.05")>
        Item070105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.06")>
        Item070106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.07")>
        Item070107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.08")>
        Item070108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.09")>
        Item070109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.10")>
        Item070110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.11")>
        Item070111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.99")>
        Item070199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.00")>
        Item070200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.01")>
        Item070201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.02")>
        Item070202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.03")>
        Item070203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.04")>
        Item070204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.05")>
        Item070205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.06")>
        Item070206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.07")>
        Item070207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.08")>
        Item070208

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.09")>
        Item070209

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.99")>
        Item070299

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.00")>
        Item070300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.01")>
        Item070301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.02")>
        Item070302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.99")>
        Item070399

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.00.00")>
        Item080000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.00")>
        Item080100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.01")>
        Item080101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.02")>
        Item080102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.03")>
        Item080103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.99")>
        Item080199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.00")>
        Item080200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.01")>
        Item080201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.02")>
        Item080202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.03")>
        Item080203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.04")>
        Item080204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.05")>
        Item080205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.06")>
        Item080206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.07")>
        Item080207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.08")>
        Item080208

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.09")>
        Item080209

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.10")>
        Item080210

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.11")>
        Item080211

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.00.00")>
        Item090000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.00")>
        Item090100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.01")>
        Item090101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.02")>
        Item090102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.03")>
        Item090103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.04")>
        Item090104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.05")>
        Item090105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.06")>
        Item090106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.07")>
        Item090107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.08")>
        Item090108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.09")>
        Item090109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.10")>
        Item090110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.11")>
        Item090111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.12")>
        Item090112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.00")>
        Item090200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.01")>
        Item090201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.02")>
        Item090202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.03")>
        Item090203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.04")>
        Item090204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.05")>
        Item090205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.06")>
        Item090206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.07")>
        Item090207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.08")>
        Item090208

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.09")>
        Item090209

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.10")>
        Item090210

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.11")>
        Item090211

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.12")>
        Item090212

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.00")>
        Item090300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.01")>
        Item090301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.02")>
        Item090302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.03")>
        Item090303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.04")>
        Item090304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.05")>
        Item090305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.06")>
        Item090306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.07")>
        Item090307

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.08")>
        Item090308

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.09")>
        Item090309

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.10")>
        Item090310

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.11")>
        Item090311

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.12")>
        Item090312

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.00")>
        Item090400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.01")>
        Item090401

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.02")>
        Item090402

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.03")>
        Item090403

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.04")>
        Item090404

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.05")>
        Item090405

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.06")>
        Item090406

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.07")>
        Item090407

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.08")>
        Item090408

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.09")>
        Item090409

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.10")>
        Item090410

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.11")>
        Item090411

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.12")>
        Item090412

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.00.00")>
        Item100000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.00")>
        Item100100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.01")>
        Item100101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.02")>
        Item100102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.00")>
        Item100200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.01")>
        Item100201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.02")>
        Item100202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.00")>
        Item100300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.01")>
        Item100301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.02")>
        Item100302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.03")>
        Item100303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.04")>
        Item100304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.05")>
        Item100305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.06")>
        Item100306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.07")>
        Item100307

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.08")>
        Item100308

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.09")>
        Item100309

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.10")>
        Item100310

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.00")>
        Item100400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.01")>
        Item100401

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.02")>
        Item100402

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.03")>
        Item100403

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.04")>
        Item100404

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.05")>
        Item100405

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.00")>
        Item100500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.01")>
        Item100501

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.02")>
        Item100502

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.03")>
        Item100503

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.00")>
        Item100600

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.01")>
        Item100601

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.02")>
        Item100602

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.03")>
        Item100603

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.04")>
        Item100604

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.05")>
        Item100605

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.00")>
        Item100700

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.01")>
        Item100701

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.08.00")>
        Item100800

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.08.01")>
        Item100801

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.00")>
        Item100900

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.01")>
        Item100901

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.02")>
        Item100902

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.03")>
        Item100903

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.04")>
        Item100904

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.05")>
        Item100905

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.00.00")>
        Item110000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.01")>
        Item110101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.02")>
        Item110102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.03")>
        Item110103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.04")>
        Item110104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.05")>
        Item110105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.06")>
        Item110106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.07")>
        Item110107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.08")>
        Item110108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.09")>
        Item110109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.10")>
        Item110110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.11")>
        Item110111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.12")>
        Item110112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.00")>
        Item110200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.01")>
        Item110201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.02")>
        Item110202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.03")>
        Item110203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.04")>
        Item110204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.05")>
        Item110205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.06")>
        Item110206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.07")>
        Item110207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.08")>
        Item110208

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.09")>
        Item110209

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.10")>
        Item110210

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.11")>
        Item110211

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.12")>
        Item110212

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.00")>
        Item110300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.01")>
        Item110301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.02")>
        Item110302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.03")>
        Item110303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.04")>
        Item110304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.05")>
        Item110305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.06")>
        Item110306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.07")>
        Item110307

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.08")>
        Item110308

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.09")>
        Item110309

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.10")>
        Item110310

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.11")>
        Item110311

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.12")>
        Item110312

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.00")>
        Item110400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.01")>
        Item110401

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.02")>
        Item110402

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.03")>
        Item110403

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.04")>
        Item110404

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.05")>
        Item110405

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.06")>
        Item110406

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.07")>
        Item110407

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.08")>
        Item110408

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.09")>
        Item110409

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.10")>
        Item110410

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.11")>
        Item110411

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.12")>
        Item110412

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.00")>
        Item110500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.01")>
        Item110501

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.02")>
        Item110502

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.03")>
        Item110503

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.04")>
        Item110504

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.05")>
        Item110505

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.06")>
        Item110506

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.07")>
        Item110507

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.08")>
        Item110508

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.09")>
        Item110509

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.10")>
        Item110510

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.11")>
        Item110511

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.12")>
        Item110512

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.00")>
        Item110600

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.01")>
        Item110601

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.02")>
        Item110602

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.03")>
        Item110603

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.04")>
        Item110604

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.05")>
        Item110605

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.06")>
        Item110606

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.07")>
        Item110607

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.08")>
        Item110608

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.09")>
        Item110609

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.10")>
        Item110610

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.11")>
        Item110611

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.12")>
        Item110612

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.07.00")>
        Item110700

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.00")>
        Item110800

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.01")>
        Item110801

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.02")>
        Item110802

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.03")>
        Item110803

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.04")>
        Item110804

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.05")>
        Item110805

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.06")>
        Item110806

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.07")>
        Item110807

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.08")>
        Item110808

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.09")>
        Item110809

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.10")>
        Item110810

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.11")>
        Item110811

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.12")>
        Item110812

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.00")>
        Item110900

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.01")>
        Item110901

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.02")>
        Item110902

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.03")>
        Item110903

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.04")>
        Item110904

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.05")>
        Item110905

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.06")>
        Item110906

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.07")>
        Item110907

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.08")>
        Item110908

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.09")>
        Item110909

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.10")>
        Item110910

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.11")>
        Item110911

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.12")>
        Item110912

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.10.00")>
        Item111000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.10.01")>
        Item111001

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.00")>
        Item111100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.01")>
        Item111101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.02")>
        Item111102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.03")>
        Item111103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.04")>
        Item111104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.05")>
        Item111105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.06")>
        Item111106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.07")>
        Item111107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.08")>
        Item111108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.09")>
        Item111109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.10")>
        Item111110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.11")>
        Item111111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.12")>
        Item111112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.00.00")>
        Item120000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.00")>
        Item120100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.01")>
        Item120101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.02")>
        Item120102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.03")>
        Item120103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.04")>
        Item120104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.05")>
        Item120105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.06")>
        Item120106

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.07")>
        Item120107

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.08")>
        Item120108

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.09")>
        Item120109

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.10")>
        Item120110

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.11")>
        Item120111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.12")>
        Item120112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.00")>
        Item120200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.01")>
        Item120201

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.02")>
        Item120202

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.03")>
        Item120203

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.04")>
        Item120204

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.05")>
        Item120205

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.06")>
        Item120206

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.07")>
        Item120207

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.08")>
        Item120208

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.09")>
        Item120209

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.10")>
        Item120210

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.11")>
        Item120211

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.12")>
        Item120212

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.00")>
        Item120300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.01")>
        Item120301

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.02")>
        Item120302

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.03")>
        Item120303

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.04")>
        Item120304

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.05")>
        Item120305

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.06")>
        Item120306

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.07")>
        Item120307

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.08")>
        Item120308

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.09")>
        Item120309

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.10")>
        Item120310

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.11")>
        Item120311

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.12")>
        Item120312

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.00")>
        Item120400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.01")>
        Item120401

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.02")>
        Item120402

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.03")>
        Item120403

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.04")>
        Item120404

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.05")>
        Item120405

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.06")>
        Item120406

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.07")>
        Item120407

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.08")>
        Item120408

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.09")>
        Item120409

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.10")>
        Item120410

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.11")>
        Item120411

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.12")>
        Item120412

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.00")>
        Item120500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.01")>
        Item120501

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.02")>
        Item120502

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.03")>
        Item120503

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.04")>
        Item120504

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.05")>
        Item120505

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.06")>
        Item120506

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.07")>
        Item120507

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.08")>
        Item120508

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.09")>
        Item120509

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.10")>
        Item120510

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.11")>
        Item120511

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.12")>
        Item120512

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.00")>
        Item120600

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.01")>
        Item120601

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.02")>
        Item120602

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.03")>
        Item120603

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.04")>
        Item120604

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.05")>
        Item120605

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.06")>
        Item120606

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.07")>
        Item120607

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.08")>
        Item120608

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.09")>
        Item120609

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.10")>
        Item120610

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.11")>
        Item120611

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.12")>
        Item120612

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.00")>
        Item120700

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.01")>
        Item120701

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.02")>
        Item120702

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.03")>
        Item120703

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.04")>
        Item120704

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.05")>
        Item120705

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.06")>
        Item120706

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.07")>
        Item120707

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.08")>
        Item120708

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.09")>
        Item120709

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.10")>
        Item120710

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.11")>
        Item120711

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.12")>
        Item120712

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("13.00.00")>
        Item130000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.00")>
        Item130100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.01")>
        Item130101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.02")>
        Item130102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.99")>
        Item130199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.00.00")>
        Item140000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.00")>
        Item140100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.01")>
        Item140101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.02")>
        Item140102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.03")>
        Item140103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.99")>
        Item140199

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("15.00.00")>
        Item150000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("15.01.00")>
        Item150100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("15.01.01")>
        Item150101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.00.00")>
        Item160000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.00")>
        Item160100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.01")>
        Item160101

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.02")>
        Item160102

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.03")>
        Item160103

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.04")>
        Item160104

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.05")>
        Item160105

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("17.00.00")>
        Item170000

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("17.01.00")>
        Item170100

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("17.02.00")>
        Item170200

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("17.03.00")>
        Item170300

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("17.04.00")>
        Item170400

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("99.99.98")>
        Item999998

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("99.99.99")>
        Item999999
    End Enum


End Namespace
