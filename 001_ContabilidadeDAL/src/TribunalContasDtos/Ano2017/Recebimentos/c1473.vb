Imports System.Xml.Serialization

Namespace TribunalContasDtos.Ano2017.Recebimentos


    '''<comentarios/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.SerializableAttribute(),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, Namespace:="http://tempuri.org/XMLSchema.xsd"),
     System.Xml.Serialization.XmlRootAttribute(Namespace:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
    Public Enum c1473

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.00.00")>
        Item010000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.00")>
        Item010100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.01")>
        Item010101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.01.02")>
        Item010102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.00")>
        Item010200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.01")>
        Item010201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.02")>
        Item010202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.03")>
        Item010203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.04")>
        Item010204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.05")>
        Item010205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.06")>
        Item010206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.07")>
        Item010207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("01.02.99")>
        Item010299

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.00.00")>
        Item020000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.00")>
        Item020100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.01")>
        Item020101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.02")>
        Item020102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.03")>
        Item020103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.04")>
        Item020104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.05")>
        Item020105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.01.99")>
        Item020199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.00")>
        Item020200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.01")>
        Item020201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.02")>
        Item020202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.03")>
        Item020203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.04")>
        Item020204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.05")>
        Item020205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.06")>
        Item020206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("02.02.99")>
        Item020299

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.00.00")>
        Item030000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.00")>
        Item030100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.01")>
        Item030101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.02")>
        Item030102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.01.03")>
        Item030103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.00")>
        Item030200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.01")>
        Item030201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.02.02")>
        Item030202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.00")>
        Item030300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.01")>
        Item030301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.02")>
        Item030302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("03.03.99")>
        Item030399

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.00.00")>
        Item040000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.00")>
        Item040100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.01")>
        Item040101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.02")>
        Item040102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.03")>
        Item040103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.04")>
        Item040104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.05")>
        Item040105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.06")>
        Item040106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.07")>
        Item040107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.08")>
        Item040108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.09")>
        Item040109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.10")>
        Item040110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.11")>
        Item040111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.12")>
        Item040112

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.13")>
        Item040113

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.14")>
        Item040114

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.15")>
        Item040115

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.16")>
        Item040116

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.17")>
        Item040117

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.18")>
        Item040118

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.19")>
        Item040119

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.20")>
        Item040120

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.21")>
        Item040121

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.22")>
        Item040122

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.23")>
        Item040123

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.01.99")>
        Item040199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.00")>
        Item040200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.01")>
        Item040201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.02")>
        Item040202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.03")>
        Item040203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.04")>
        Item040204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("04.02.99")>
        Item040299

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.00.00")>
        Item050000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.00")>
        Item050100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.01")>
        Item050101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.01.02")>
        Item050102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.00")>
        Item050200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.01")>
        Item050201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.02.02")>
        Item050202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.00")>
        Item050300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.01")>
        Item050301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.02")>
        Item050302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.03")>
        Item050303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.04")>
        Item050304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.05")>
        Item050305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.03.06")>
        Item050306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.04.00")>
        Item050400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.05.00")>
        Item050500

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.00")>
        Item050600

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.01")>
        Item050601

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.02")>
        Item050602

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.06.03")>
        Item050603

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.07.00")>
        Item050700

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.08.00")>
        Item050800

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.09.00")>
        Item050900

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.00")>
        Item051000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.01")>
        Item051001

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.02")>
        Item051002

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.03")>
        Item051003

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.04")>
        Item051004

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.05")>
        Item051005

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.10.99")>
        Item051099

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.11.00")>
        Item051100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("05.11.01")>
        Item051101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.00.00")>
        Item060000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.00")>
        Item060100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.01")>
        Item060101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.01.02")>
        Item060102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.00")>
        Item060200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.01")>
        Item060201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.02.02")>
        Item060202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.00")>
        Item060300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.01")>
        Item060301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.02")>
        Item060302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.03")>
        Item060303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.04")>
        Item060304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.05")>
        Item060305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.06")>
        Item060306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.07")>
        Item060307

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.08")>
        Item060308

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.09")>
        Item060309

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.10")>
        Item060310

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.03.11")>
        Item060311

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.00")>
        Item060400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.01")>
        Item060401

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.02")>
        Item060402

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.03")>
        Item060403

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.04")>
        Item060404

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.05")>
        Item060405

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.06")>
        Item060406

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.04.07")>
        Item060407

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.00")>
        Item060500

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.01")>
        Item060501

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.02")>
        Item060502

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.05.03")>
        Item060503

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.00")>
        Item060600

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.01")>
        Item060601

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.02")>
        Item060602

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.03")>
        Item060603

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.06.04")>
        Item060604

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.07.00")>
        Item060700

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.07.01")>
        Item060701

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.08.00")>
        Item060800

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.08.01")>
        Item060801

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.00")>
        Item060900

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.01")>
        Item060901

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.02")>
        Item060902

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.03")>
        Item060903

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.04")>
        Item060904

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.05")>
        Item060905

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("06.09.06")>
        Item060906

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.00.00")>
        Item070000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.00")>
        Item070100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.01")>
        Item070101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.02")>
        Item070102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.03")>
        Item070103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.04")>
        Item070104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.05")>
        Item070105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.06")>
        Item070106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.07")>
        Item070107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.08")>
        Item070108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.09")>
        Item070109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.10")>
        Item070110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.11")>
        Item070111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.01.99")>
        Item070199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.00")>
        Item070200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.01")>
        Item070201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.02")>
        Item070202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.03")>
        Item070203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.04")>
        Item070204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.05")>
        Item070205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.06")>
        Item070206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.07")>
        Item070207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.08")>
        Item070208

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.09")>
        Item070209

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.02.99")>
        Item070299

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.00")>
        Item070300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.01")>
        Item070301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.02")>
        Item070302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("07.03.99")>
        Item070399

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.00.00")>
        Item080000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.00")>
        Item080100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.01")>
        Item080101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.02")>
        Item080102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.03")>
        Item080103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.01.99")>
        Item080199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.00")>
        Item080200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.01")>
        Item080201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.02")>
        Item080202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.03")>
        Item080203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.04")>
        Item080204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.05")>
        Item080205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.06")>
        Item080206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.07")>
        Item080207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.08")>
        Item080208

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.09")>
        Item080209

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.10")>
        Item080210

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("08.02.11")>
        Item080211

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.00.00")>
        Item090000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.00")>
        Item090100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.01")>
        Item090101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.02")>
        Item090102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.03")>
        Item090103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.04")>
        Item090104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.05")>
        Item090105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.06")>
        Item090106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.07")>
        Item090107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.08")>
        Item090108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.09")>
        Item090109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.10")>
        Item090110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.11")>
        Item090111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.01.12")>
        Item090112

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.00")>
        Item090200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.01")>
        Item090201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.02")>
        Item090202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.03")>
        Item090203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.04")>
        Item090204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.05")>
        Item090205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.06")>
        Item090206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.07")>
        Item090207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.08")>
        Item090208

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.09")>
        Item090209

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.10")>
        Item090210

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.11")>
        Item090211

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.02.12")>
        Item090212

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.00")>
        Item090300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.01")>
        Item090301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.02")>
        Item090302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.03")>
        Item090303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.04")>
        Item090304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.05")>
        Item090305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.06")>
        Item090306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.07")>
        Item090307

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.08")>
        Item090308

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.09")>
        Item090309

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.10")>
        Item090310

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.11")>
        Item090311

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.03.12")>
        Item090312

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.00")>
        Item090400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.01")>
        Item090401

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.02")>
        Item090402

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.03")>
        Item090403

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.04")>
        Item090404

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.05")>
        Item090405

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.06")>
        Item090406

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.07")>
        Item090407

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.08")>
        Item090408

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.09")>
        Item090409

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.10")>
        Item090410

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.11")>
        Item090411

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("09.04.12")>
        Item090412

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.00.00")>
        Item100000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.00")>
        Item100100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.01")>
        Item100101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.01.02")>
        Item100102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.00")>
        Item100200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.01")>
        Item100201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.02.02")>
        Item100202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.00")>
        Item100300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.01")>
        Item100301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.02")>
        Item100302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.03")>
        Item100303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.04")>
        Item100304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.05")>
        Item100305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.06")>
        Item100306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.07")>
        Item100307

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.08")>
        Item100308

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.09")>
        Item100309

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.03.10")>
        Item100310

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.00")>
        Item100400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.01")>
        Item100401

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.02")>
        Item100402

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.03")>
        Item100403

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.04")>
        Item100404

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.04.05")>
        Item100405

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.00")>
        Item100500

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.01")>
        Item100501

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.02")>
        Item100502

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.05.03")>
        Item100503

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.00")>
        Item100600

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.01")>
        Item100601

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.02")>
        Item100602

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.03")>
        Item100603

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.04")>
        Item100604

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.06.05")>
        Item100605

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.00")>
        Item100700

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.07.01")>
        Item100701

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.08.00")>
        Item100800

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.08.01")>
        Item100801

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.00")>
        Item100900

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.01")>
        Item100901

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.02")>
        Item100902

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.03")>
        Item100903

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.04")>
        Item100904

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("10.09.05")>
        Item100905

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.00.00")>
        Item110000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.01")>
        Item110101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.02")>
        Item110102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.03")>
        Item110103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.04")>
        Item110104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.05")>
        Item110105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.06")>
        Item110106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.07")>
        Item110107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.08")>
        Item110108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.09")>
        Item110109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.10")>
        Item110110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.11")>
        Item110111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.01.12")>
        Item110112

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.00")>
        Item110200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.01")>
        Item110201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.02")>
        Item110202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.03")>
        Item110203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.04")>
        Item110204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.05")>
        Item110205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.06")>
        Item110206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.07")>
        Item110207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.08")>
        Item110208

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.09")>
        Item110209

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.10")>
        Item110210

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.11")>
        Item110211

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.02.12")>
        Item110212

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.00")>
        Item110300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.01")>
        Item110301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.02")>
        Item110302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.03")>
        Item110303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.04")>
        Item110304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.05")>
        Item110305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.06")>
        Item110306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.07")>
        Item110307

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.08")>
        Item110308

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.09")>
        Item110309

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.10")>
        Item110310

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.11")>
        Item110311

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.03.12")>
        Item110312

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.00")>
        Item110400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.01")>
        Item110401

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.02")>
        Item110402

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.03")>
        Item110403

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.04")>
        Item110404

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.05")>
        Item110405

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.06")>
        Item110406

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.07")>
        Item110407

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.08")>
        Item110408

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.09")>
        Item110409

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.10")>
        Item110410

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.11")>
        Item110411

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.04.12")>
        Item110412

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.00")>
        Item110500

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.01")>
        Item110501

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.02")>
        Item110502

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.03")>
        Item110503

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.04")>
        Item110504

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.05")>
        Item110505

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.06")>
        Item110506

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.07")>
        Item110507

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.08")>
        Item110508

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.09")>
        Item110509

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.10")>
        Item110510

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.11")>
        Item110511

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.05.12")>
        Item110512

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.00")>
        Item110600

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.01")>
        Item110601

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.02")>
        Item110602

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.03")>
        Item110603

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.04")>
        Item110604

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.05")>
        Item110605

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.06")>
        Item110606

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.07")>
        Item110607

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.08")>
        Item110608

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.09")>
        Item110609

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.10")>
        Item110610

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.11")>
        Item110611

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.06.12")>
        Item110612

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.07.00")>
        Item110700

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.00")>
        Item110800

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.01")>
        Item110801

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.02")>
        Item110802

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.03")>
        Item110803

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.04")>
        Item110804

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.05")>
        Item110805

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.06")>
        Item110806

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.07")>
        Item110807

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.08")>
        Item110808

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.09")>
        Item110809

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.10")>
        Item110810

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.11")>
        Item110811

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.08.12")>
        Item110812

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.00")>
        Item110900

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.01")>
        Item110901

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.02")>
        Item110902

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.03")>
        Item110903

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.04")>
        Item110904

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.05")>
        Item110905

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.06")>
        Item110906

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.07")>
        Item110907

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.08")>
        Item110908

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.09")>
        Item110909

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.10")>
        Item110910

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.11")>
        Item110911

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.09.12")>
        Item110912

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.10.00")>
        Item111000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.10.01")>
        Item111001

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.00")>
        Item111100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.01")>
        Item111101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.02")>
        Item111102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.03")>
        Item111103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.04")>
        Item111104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.05")>
        Item111105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.06")>
        Item111106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.07")>
        Item111107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.08")>
        Item111108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.09")>
        Item111109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.10")>
        Item111110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.11")>
        Item111111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("11.11.12")>
        Item111112

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.00.00")>
        Item120000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.00")>
        Item120100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.01")>
        Item120101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.02")>
        Item120102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.03")>
        Item120103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.04")>
        Item120104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.05")>
        Item120105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.06")>
        Item120106

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.07")>
        Item120107

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.08")>
        Item120108

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.09")>
        Item120109

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.10")>
        Item120110

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.11")>
        Item120111

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.01.12")>
        Item120112

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.00")>
        Item120200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.01")>
        Item120201

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.02")>
        Item120202

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.03")>
        Item120203

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.04")>
        Item120204

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.05")>
        Item120205

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.06")>
        Item120206

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.07")>
        Item120207

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.08")>
        Item120208

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.09")>
        Item120209

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.10")>
        Item120210

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.11")>
        Item120211

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.02.12")>
        Item120212

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.00")>
        Item120300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.01")>
        Item120301

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.02")>
        Item120302

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.03")>
        Item120303

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.04")>
        Item120304

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.05")>
        Item120305

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.06")>
        Item120306

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.07")>
        Item120307

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.08")>
        Item120308

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.09")>
        Item120309

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.10")>
        Item120310

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.11")>
        Item120311

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.03.12")>
        Item120312

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.00")>
        Item120400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.01")>
        Item120401

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.02")>
        Item120402

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.03")>
        Item120403

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.04")>
        Item120404

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.05")>
        Item120405

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.06")>
        Item120406

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.07")>
        Item120407

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.08")>
        Item120408

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.09")>
        Item120409

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.10")>
        Item120410

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.11")>
        Item120411

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.04.12")>
        Item120412

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.00")>
        Item120500

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.01")>
        Item120501

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.02")>
        Item120502

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.03")>
        Item120503

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.04")>
        Item120504

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.05")>
        Item120505

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.06")>
        Item120506

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.07")>
        Item120507

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.08")>
        Item120508

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.09")>
        Item120509

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.10")>
        Item120510

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.11")>
        Item120511

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.05.12")>
        Item120512

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.00")>
        Item120600

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.01")>
        Item120601

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.02")>
        Item120602

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.03")>
        Item120603

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.04")>
        Item120604

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.05")>
        Item120605

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.06")>
        Item120606

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.07")>
        Item120607

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.08")>
        Item120608

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.09")>
        Item120609

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.10")>
        Item120610

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.11")>
        Item120611

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.06.12")>
        Item120612

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.00")>
        Item120700

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.01")>
        Item120701

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.02")>
        Item120702

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.03")>
        Item120703

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.04")>
        Item120704

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.05")>
        Item120705

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.06")>
        Item120706

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.07")>
        Item120707

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.08")>
        Item120708

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.09")>
        Item120709

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.10")>
        Item120710

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.11")>
        Item120711

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("12.07.12")>
        Item120712

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("13.00.00")>
        Item130000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.00")>
        Item130100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.01")>
        Item130101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.02")>
        Item130102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("13.01.99")>
        Item130199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.00.00")>
        Item140000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.00")>
        Item140100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.01")>
        Item140101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.02")>
        Item140102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.03")>
        Item140103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("14.01.99")>
        Item140199

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("15.00.00")>
        Item150000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("15.01.00")>
        Item150100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("15.01.01")>
        Item150101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.00.00")>
        Item160000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.00")>
        Item160100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.01")>
        Item160101

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.02")>
        Item160102

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.03")>
        Item160103

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.04")>
        Item160104

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("16.01.05")>
        Item160105

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("17.00.00")>
        Item170000

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("17.01.00")>
        Item170100

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("17.02.00")>
        Item170200

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("17.03.00")>
        Item170300

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("17.04.00")>
        Item170400

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("99.99.98")>
        Item999998

        '''<comentarios/>
        <System.Xml.Serialization.XmlEnumAttribute("99.99.99")>
        Item999999

    End Enum


End Namespace
