Imports System.Xml.Serialization
Imports ContabilidadeDAL.TribunalContasDtos.Pagamentos

Namespace TribunalContasDtos.Pagamentos
    ''' <summary>
    ''' Defines tTipoCod, a closed set of three-digit codes that XmlSerializer reads and writes as
    ''' element or attribute text; each member's XmlEnumAttribute supplies the exact string, such as
    ''' "111". The underlying Integer values are not those numbers but the members' positions from
    ''' zero, so Item111 is 0, Item115 is 4 and Item119 is 5, and CInt(tTipoCod.Item119) returns 5,
    ''' not 119. Reordering members or inserting one in the middle changes the integers of all later
    ''' members, which matters wherever those integers are stored or compared. During
    ''' deserialization, text that matches none of the listed strings throws an
    ''' InvalidOperationException.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"),
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True, [Namespace]:="http://tempuri.org/XMLSchema.xsd"),
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)>
    Public Enum tTipoCod As Integer
        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("111")>
        Item111

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("112")>
        Item112

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("113")>
        Item113

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("114")>
        Item114

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("115")>
        Item115

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("119")>
        Item119

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("121")>
        Item121

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("122")>
        Item122

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("123")>
        Item123

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("125")>
        Item125

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("129")>
        Item129

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("131")>
        Item131

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("141")>
        Item141

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("142")>
        Item142

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("143")>
        Item143

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("151")>
        Item151

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("152")>
        Item152

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("153")>
        Item153

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("154")>
        Item154

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("155")>
        Item155

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("156")>
        Item156

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("157")>
        Item157

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("158")>
        Item158

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("159")>
        Item159

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("161")>
        Item161

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("162")>
        Item162

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("163")>
        Item163

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("164")>
        Item164

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("165")>
        Item165

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("166")>
        Item166

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("167")>
        Item167

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("168")>
        Item168

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("169")>
        Item169

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("171")>
        Item171

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("172")>
        Item172

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("173")>
        Item173

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("211")>
        Item211

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("212")>
        Item212

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("213")>
        Item213

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("214")>
        Item214

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("215")>
        Item215

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("216")>
        Item216

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("217")>
        Item217

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("218")>
        Item218

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("219")>
        Item219

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("221")>
        Item221

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("222")>
        Item222

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("223")>
        Item223

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("224")>
        Item224

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("231")>
        Item231

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("232")>
        Item232

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("233")>
        Item233

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("241")>
        Item241

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("242")>
        Item242

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("243")>
        Item243

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("244")>
        Item244

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("245")>
        Item245

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("246")>
        Item246

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("251")>
        Item251

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("252")>
        Item252

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("253")>
        Item253

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("261")>
        Item261

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("262")>
        Item262

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("270")>
        Item270

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("280")>
        Item280

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("290")>
        Item290

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("311")>
        Item311

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("312")>
        Item312

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("313")>
        Item313

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("314")>
        Item314

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("315")>
        Item315

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("319")>
        Item319

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("320")>
        Item320

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("330")>
        Item330

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("351")>
        Item351

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("352")>
        Item352

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("353")>
        Item353

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("354")>
        Item354

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("355")>
        Item355

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("356")>
        Item356

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("357")>
        Item357

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("358")>
        Item358

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("359")>
        Item359

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("361")>
        Item361

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("362")>
        Item362

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("363")>
        Item363

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("364")>
        Item364

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("365")>
        Item365

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("366")>
        Item366

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("367")>
        Item367

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("368")>
        Item368

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("369")>
        Item369

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("371")>
        Item371

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("372")>
        Item372

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("373")>
        Item373

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("374")>
        Item374

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("411")>
        Item411

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("412")>
        Item412

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("413")>
        Item413

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("414")>
        Item414

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("415")>
        Item415

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("416")>
        Item416

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("417")>
        Item417

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("418")>
        Item418

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("419")>
        Item419

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("421")>
        Item421

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("422")>
        Item422

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("423")>
        Item423

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("431")>
        Item431

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("432")>
        Item432

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("433")>
        Item433

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("441")>
        Item441

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("442")>
        Item442

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("443")>
        Item443

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("444")>
        Item444

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("445")>
        Item445

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("446")>
        Item446

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("451")>
        Item451

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("452")>
        Item452

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("453")>
        Item453

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("461")>
        Item461

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("462")>
        Item462

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("470")>
        Item470

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("480")>
        Item480

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("490")>
        Item490

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("500")>
        Item500

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("510")>
        Item510

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("520")>
        Item520

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("530")>
        Item530

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("540")>
        Item540

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("550")>
        Item550

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("610")>
        Item610

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("620")>
        Item620

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("630")>
        Item630

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("710")>
        Item710

        '''<remarks/>
        <System.Xml.Serialization.XmlEnumAttribute("720")>
        Item720
    End Enum

End Namespace
