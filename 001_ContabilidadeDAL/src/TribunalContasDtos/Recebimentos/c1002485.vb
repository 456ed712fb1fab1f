' Declares an enumeration of three-digit codes that XmlSerializer reads from and writes to XML
' text, within the schema namespace given in the type attributes. Each member ItemNNN maps to the
' literal text "NNN" through its XmlEnum attribute, so the XML carries the code string and not the
' enum's integer value. The codes are not contiguous: for example, 115 is followed by 119 and 173
' by 211. Callers exchange values only through the serializer or through the members themselves.
Imports System.CodeDom.Compiler
Imports System.Xml.Serialization

Namespace TribunalContasDtos.Recebimentos
''' <summary>
''' AnonymousType means the enumeration appears in the schema as an unnamed simple type inline where
''' it is used. XmlRoot lets the enum be serialized on its own as a root element, and IsNullable
''' False means no xsi:nil form is written for it.
''' </summary>
<Serializable(),
 GeneratedCode("xsd", "4.0.30319.33440"),
 XmlType(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),
 XmlRoot([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
Public Enum c1002485

    ''' <summary>
    ''' The XmlEnum text, not the member name, is what is written and accepted when reading. Text
    ''' that matches no member makes deserialization fail with an InvalidOperationException instead
    ''' of producing a default value.
    ''' </summary>
    <XmlEnum("111")>
    Item111

    <XmlEnum("112")>
    Item112

    <XmlEnum("113")>
    Item113

    <XmlEnum("114")>
    Item114

    <XmlEnum("115")>
    Item115

    ''' <summary>
    ''' Integer values follow declaration order, not the code, because no member has an explicit
    ''' value. Item119 is the sixth member, so CInt(Item119) is 5 while its XML text is "119".
    ''' </summary>
    <XmlEnum("119")>
    Item119

    <XmlEnum("121")>
    Item121

    <XmlEnum("122")>
    Item122

    <XmlEnum("123")>
    Item123

    <XmlEnum("125")>
    Item125

    <XmlEnum("129")>
    Item129

    <XmlEnum("131")>
    Item131

    <XmlEnum("141")>
    Item141

    <XmlEnum("142")>
    Item142

    <XmlEnum("143")>
    Item143

    <XmlEnum("151")>
    Item151

    <XmlEnum("152")>
    Item152

    <XmlEnum("153")>
    Item153

    <XmlEnum("154")>
    Item154

    <XmlEnum("155")>
    Item155

    <XmlEnum("156")>
    Item156

    <XmlEnum("157")>
    Item157

    <XmlEnum("158")>
    Item158

    <XmlEnum("159")>
    Item159

    <XmlEnum("161")>
    Item161

    <XmlEnum("162")>
    Item162

    <XmlEnum("163")>
    Item163

    <XmlEnum("164")>
    Item164

    <XmlEnum("165")>
    Item165

    <XmlEnum("166")>
    Item166

    <XmlEnum("167")>
    Item167

    <XmlEnum("168")>
    Item168

    <XmlEnum("169")>
    Item169

    <XmlEnum("171")>
    Item171

    <XmlEnum("172")>
    Item172

    <XmlEnum("173")>
    Item173

    ''' <summary>
    ''' Inserting or reordering members shifts the integer values of every later member but leaves
    ''' their XML text unchanged. Anything that stores or compares the integers would therefore see
    ''' different values.
    ''' </summary>
    <XmlEnum("211")>
    Item211

    <XmlEnum("212")>
    Item212

    <XmlEnum("213")>
    Item213

    <XmlEnum("214")>
    Item214

    <XmlEnum("215")>
    Item215

    <XmlEnum("216")>
    Item216

    <XmlEnum("217")>
    Item217

    <XmlEnum("218")>
    Item218

    <XmlEnum("219")>
    Item219

    <XmlEnum("221")>
    Item221

    <XmlEnum("222")>
    Item222

    <XmlEnum("223")>
    Item223

    <XmlEnum("224")>
    Item224

    <XmlEnum("231")>
    Item231

    <XmlEnum("232")>
    Item232

    <XmlEnum("233")>
    Item233

    <XmlEnum("241")>
    Item241

    <XmlEnum("242")>
    Item242

    <XmlEnum("243")>
    Item243

    <XmlEnum("244")>
    Item244

    <XmlEnum("245")>
    Item245

    <XmlEnum("246")>
    Item246

    <XmlEnum("251")>
    Item251

    <XmlEnum("252")>
    Item252

    <XmlEnum("253")>
    Item253

    <XmlEnum("261")>
    Item261

    <XmlEnum("262")>
    Item262

    <XmlEnum("270")>
    Item270

    <XmlEnum("280")>
    Item280

    <XmlEnum("290")>
    Item290

    <XmlEnum("311")>
    Item311

    <XmlEnum("312")>
    Item312

    <XmlEnum("313")>
    Item313

    <XmlEnum("314")>
    Item314

    <XmlEnum("315")>
    Item315

    <XmlEnum("319")>
    Item319

    <XmlEnum("320")>
    Item320

    <XmlEnum("330")>
    Item330

    <XmlEnum("351")>
    Item351

    <XmlEnum("352")>
    Item352

    <XmlEnum("353")>
    Item353

    <XmlEnum("354")>
    Item354

    <XmlEnum("355")>
    Item355

    <XmlEnum("356")>
    Item356

    <XmlEnum("357")>
    Item357

    <XmlEnum("358")>
    Item358

    <XmlEnum("359")>
    Item359

    <XmlEnum("361")>
    Item361

    <XmlEnum("362")>
    Item362

    <XmlEnum("363")>
    Item363

    <XmlEnum("364")>
    Item364

    <XmlEnum("365")>
    Item365

    <XmlEnum("366")>
    Item366

    <XmlEnum("367")>
    Item367

    <XmlEnum("368")>
    Item368

    <XmlEnum("369")>
    Item369

    <XmlEnum("371")>
    Item371

    <XmlEnum("372")>
    Item372

    <XmlEnum("373")>
    Item373

    <XmlEnum("374")>
    Item374

    <XmlEnum("411")>
    Item411

    <XmlEnum("412")>
    Item412

    <XmlEnum("413")>
    Item413

    <XmlEnum("414")>
    Item414

    <XmlEnum("415")>
    Item415

    <XmlEnum("416")>
    Item416

    <XmlEnum("417")>
    Item417

    <XmlEnum("418")>
    Item418

    <XmlEnum("419")>
    Item419

    <XmlEnum("421")>
    Item421

    <XmlEnum("422")>
    Item422

    <XmlEnum("423")>
    Item423

    <XmlEnum("431")>
    Item431

    <XmlEnum("432")>
    Item432

    <XmlEnum("433")>
    Item433

    <XmlEnum("441")>
    Item441

    <XmlEnum("442")>
    Item442

    <XmlEnum("443")>
    Item443

    <XmlEnum("444")>
    Item444

    <XmlEnum("445")>
    Item445

    <XmlEnum("446")>
    Item446

    <XmlEnum("451")>
    Item451

    <XmlEnum("452")>
    Item452

    <XmlEnum("453")>
    Item453

    <XmlEnum("461")>
    Item461

    <XmlEnum("462")>
    Item462

    <XmlEnum("470")>
    Item470

    <XmlEnum("480")>
    Item480

    <XmlEnum("490")>
    Item490

    ''' <summary>
    ''' From this point the codes step by tens, but they are still matched only as exact strings.
    ''' </summary>
    <XmlEnum("500")>
    Item500

    <XmlEnum("510")>
    Item510

    <XmlEnum("520")>
    Item520

    <XmlEnum("530")>
    Item530

    <XmlEnum("540")>
    Item540

    <XmlEnum("550")>
    Item550

    <XmlEnum("610")>
    Item610

    <XmlEnum("620")>
    Item620

    <XmlEnum("630")>
    Item630

    <XmlEnum("710")>
    Item710

    ''' <summary>
    ''' Item720 is the last of the 136 members, so its integer value is 135.
    ''' </summary>
    <XmlEnum("720")>
    Item720
End Enum
End Namespace
