Imports System.Xml.Serialization

Namespace TribunalContasDtos.Ano2017.Recebimentos

    ''' <summary>
    ''' XmlSerializer reads and writes each member as the string in its XmlEnumAttribute, so "100"
    ''' in the document maps to Item100. Any text not listed here makes deserialization throw an
    ''' InvalidOperationException rather than yielding a default. AnonymousType and XmlRoot let the
    ''' enum be its own root element. With IsNullable set to False, no xsi:nil form is written for
    ''' it.
    ''' </summary>
    <Serializable(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "4.0.30319.33440"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", AnonymousType:=True), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="http://tempuri.org/XMLSchema.xsd", IsNullable:=False)> _
    Public Enum c1002485
        ''' <summary>
        ''' No member sets an explicit value, so the underlying integers are positions in this list
        ''' and not the codes. Item100 is 0, Item200 is 42, and the last member, Item910, is 176.
        ''' CInt(Item200) therefore gives 42, not 200. Only the XmlEnumAttribute string carries the
        ''' code.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("100")> Item100
        ''' <summary>
        ''' Members are listed in ascending code order, and each one's integer is its offset from
        ''' Item100, so Item110 is 1 and Item119 is 7. A variable of this type that is never
        ''' assigned holds 0, which is Item100. Enum.ToString returns the member name, such as
        ''' "Item110", not "110", so code that needs the text must go through XmlSerializer or read
        ''' the XmlEnumAttribute.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("110")> Item110
        <System.Xml.Serialization.XmlEnumAttribute("111")> Item111
        <System.Xml.Serialization.XmlEnumAttribute("112")> Item112
        <System.Xml.Serialization.XmlEnumAttribute("113")> Item113
        <System.Xml.Serialization.XmlEnumAttribute("114")> Item114
        <System.Xml.Serialization.XmlEnumAttribute("115")> Item115
        ''' <summary>
        ''' The list jumps from 115 to 119, so 116, 117 and 118 cannot be read into this type. Text
        ''' with a leading zero, such as "0119", also fails, because no attribute string spells it
        ''' that way.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("119")> Item119
        <System.Xml.Serialization.XmlEnumAttribute("120")> Item120
        <System.Xml.Serialization.XmlEnumAttribute("121")> Item121
        <System.Xml.Serialization.XmlEnumAttribute("122")> Item122
        <System.Xml.Serialization.XmlEnumAttribute("123")> Item123
        ''' <summary>
        ''' 124 is absent between Item123 and Item125, and 126 to 128 are absent before Item129. A
        ''' document carrying any of those codes cannot be deserialized.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("125")> Item125
        <System.Xml.Serialization.XmlEnumAttribute("129")> Item129
        <System.Xml.Serialization.XmlEnumAttribute("131")> Item131
        ''' <summary>
        ''' Item140 has underlying value 15, and 132 to 139 are absent before it. A number read from
        ''' the document cannot be cast straight to this enum: the integer 140 lands on a different
        ''' member, as the note at Item441 traces.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("140")> Item140
        <System.Xml.Serialization.XmlEnumAttribute("141")> Item141
        <System.Xml.Serialization.XmlEnumAttribute("142")> Item142
        <System.Xml.Serialization.XmlEnumAttribute("143")> Item143
        <System.Xml.Serialization.XmlEnumAttribute("150")> Item150
        <System.Xml.Serialization.XmlEnumAttribute("151")> Item151
        <System.Xml.Serialization.XmlEnumAttribute("152")> Item152
        <System.Xml.Serialization.XmlEnumAttribute("153")> Item153
        <System.Xml.Serialization.XmlEnumAttribute("154")> Item154
        <System.Xml.Serialization.XmlEnumAttribute("155")> Item155
        <System.Xml.Serialization.XmlEnumAttribute("156")> Item156
        <System.Xml.Serialization.XmlEnumAttribute("157")> Item157
        <System.Xml.Serialization.XmlEnumAttribute("158")> Item158
        <System.Xml.Serialization.XmlEnumAttribute("159")> Item159
        <System.Xml.Serialization.XmlEnumAttribute("160")> Item160
        <System.Xml.Serialization.XmlEnumAttribute("161")> Item161
        <System.Xml.Serialization.XmlEnumAttribute("162")> Item162
        <System.Xml.Serialization.XmlEnumAttribute("163")> Item163
        <System.Xml.Serialization.XmlEnumAttribute("164")> Item164
        <System.Xml.Serialization.XmlEnumAttribute("165")> Item165
        <System.Xml.Serialization.XmlEnumAttribute("166")> Item166
        <System.Xml.Serialization.XmlEnumAttribute("167")> Item167
        <System.Xml.Serialization.XmlEnumAttribute("168")> Item168
        <System.Xml.Serialization.XmlEnumAttribute("169")> Item169
        <System.Xml.Serialization.XmlEnumAttribute("171")> Item171
        <System.Xml.Serialization.XmlEnumAttribute("172")> Item172
        ''' <summary>
        ''' Item173 closes the 100 block at value 41, and 170 and 174 to 199 are not listed.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("173")> Item173
        ''' <summary>
        ''' The 200 block repeats most sub-codes of the 100 block, but adds 216 to 224 and 288. The
        ''' blocks are not parallel, so a code cannot be derived from another by adding 100.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("200")> Item200
        ''' <summary>
        ''' Item210 is 43. CType(210, c1002485) does not give Item210: 210 is above the highest
        ''' value, 176, so the result names no member. XmlSerializer throws when asked to write such
        ''' a value rather than emitting "210".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("210")> Item210
        <System.Xml.Serialization.XmlEnumAttribute("211")> Item211
        <System.Xml.Serialization.XmlEnumAttribute("212")> Item212
        <System.Xml.Serialization.XmlEnumAttribute("213")> Item213
        <System.Xml.Serialization.XmlEnumAttribute("214")> Item214
        <System.Xml.Serialization.XmlEnumAttribute("215")> Item215
        ''' <summary>
        ''' Item216 is 49 and Item224 is 57. Every code from 210 to 224 is listed here, unlike the
        ''' 100 block, where 116 to 118 are missing.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("216")> Item216
        <System.Xml.Serialization.XmlEnumAttribute("217")> Item217
        <System.Xml.Serialization.XmlEnumAttribute("218")> Item218
        <System.Xml.Serialization.XmlEnumAttribute("219")> Item219
        <System.Xml.Serialization.XmlEnumAttribute("220")> Item220
        <System.Xml.Serialization.XmlEnumAttribute("221")> Item221
        <System.Xml.Serialization.XmlEnumAttribute("222")> Item222
        <System.Xml.Serialization.XmlEnumAttribute("223")> Item223
        <System.Xml.Serialization.XmlEnumAttribute("224")> Item224
        <System.Xml.Serialization.XmlEnumAttribute("230")> Item230
        <System.Xml.Serialization.XmlEnumAttribute("231")> Item231
        <System.Xml.Serialization.XmlEnumAttribute("232")> Item232
        <System.Xml.Serialization.XmlEnumAttribute("233")> Item233
        <System.Xml.Serialization.XmlEnumAttribute("240")> Item240
        <System.Xml.Serialization.XmlEnumAttribute("241")> Item241
        <System.Xml.Serialization.XmlEnumAttribute("242")> Item242
        <System.Xml.Serialization.XmlEnumAttribute("243")> Item243
        <System.Xml.Serialization.XmlEnumAttribute("244")> Item244
        <System.Xml.Serialization.XmlEnumAttribute("245")> Item245
        <System.Xml.Serialization.XmlEnumAttribute("246")> Item246
        <System.Xml.Serialization.XmlEnumAttribute("247")> Item247
        <System.Xml.Serialization.XmlEnumAttribute("248")> Item248
        <System.Xml.Serialization.XmlEnumAttribute("249")> Item249
        <System.Xml.Serialization.XmlEnumAttribute("250")> Item250
        <System.Xml.Serialization.XmlEnumAttribute("251")> Item251
        <System.Xml.Serialization.XmlEnumAttribute("252")> Item252
        <System.Xml.Serialization.XmlEnumAttribute("253")> Item253
        ''' <summary>
        ''' After 253 the block jumps to 260, and the 260s and 270s stop at 262 and 271. So 254 to
        ''' 259, 263 to 269 and 272 to 279 all fail to deserialize.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("260")> Item260
        <System.Xml.Serialization.XmlEnumAttribute("261")> Item261
        <System.Xml.Serialization.XmlEnumAttribute("262")> Item262
        <System.Xml.Serialization.XmlEnumAttribute("270")> Item270
        <System.Xml.Serialization.XmlEnumAttribute("271")> Item271
        <System.Xml.Serialization.XmlEnumAttribute("280")> Item280
        <System.Xml.Serialization.XmlEnumAttribute("281")> Item281
        <System.Xml.Serialization.XmlEnumAttribute("282")> Item282
        ''' <summary>
        ''' Item288 is 84, with 283 to 287 and 289 absent around it. Item290, at 85, ends the 200
        ''' block.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("288")> Item288
        <System.Xml.Serialization.XmlEnumAttribute("290")> Item290
        ''' <summary>
        ''' The 300 block has no 340s and stops at 374, while the 400 block below continues to 490.
        ''' Check each code against this list, not against a neighbouring block.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("300")> Item300
        ''' <summary>
        ''' Item300 is 86 and Item310 is 87, so the integers run straight on across block heads.
        ''' Nothing in the values marks where a block starts.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("310")> Item310
        <System.Xml.Serialization.XmlEnumAttribute("311")> Item311
        <System.Xml.Serialization.XmlEnumAttribute("312")> Item312
        <System.Xml.Serialization.XmlEnumAttribute("313")> Item313
        <System.Xml.Serialization.XmlEnumAttribute("314")> Item314
        <System.Xml.Serialization.XmlEnumAttribute("315")> Item315
        <System.Xml.Serialization.XmlEnumAttribute("319")> Item319
        <System.Xml.Serialization.XmlEnumAttribute("320")> Item320
        ''' <summary>
        ''' Item330 is followed directly by Item350, so 321 to 329 and 331 to 349 are rejected, as
        ''' are 316 to 318 above.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("330")> Item330
        <System.Xml.Serialization.XmlEnumAttribute("350")> Item350
        <System.Xml.Serialization.XmlEnumAttribute("351")> Item351
        <System.Xml.Serialization.XmlEnumAttribute("352")> Item352
        <System.Xml.Serialization.XmlEnumAttribute("353")> Item353
        <System.Xml.Serialization.XmlEnumAttribute("354")> Item354
        <System.Xml.Serialization.XmlEnumAttribute("355")> Item355
        <System.Xml.Serialization.XmlEnumAttribute("356")> Item356
        <System.Xml.Serialization.XmlEnumAttribute("357")> Item357
        <System.Xml.Serialization.XmlEnumAttribute("358")> Item358
        <System.Xml.Serialization.XmlEnumAttribute("359")> Item359
        <System.Xml.Serialization.XmlEnumAttribute("360")> Item360
        <System.Xml.Serialization.XmlEnumAttribute("361")> Item361
        <System.Xml.Serialization.XmlEnumAttribute("362")> Item362
        <System.Xml.Serialization.XmlEnumAttribute("363")> Item363
        <System.Xml.Serialization.XmlEnumAttribute("364")> Item364
        <System.Xml.Serialization.XmlEnumAttribute("365")> Item365
        <System.Xml.Serialization.XmlEnumAttribute("366")> Item366
        <System.Xml.Serialization.XmlEnumAttribute("367")> Item367
        <System.Xml.Serialization.XmlEnumAttribute("368")> Item368
        <System.Xml.Serialization.XmlEnumAttribute("369")> Item369
        ''' <summary>
        ''' No 370 member exists and the 370s begin at 371, as the 170s do in the 100 block.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("371")> Item371
        <System.Xml.Serialization.XmlEnumAttribute("372")> Item372
        <System.Xml.Serialization.XmlEnumAttribute("373")> Item373
        ''' <summary>
        ''' Item374 is 119 and is the last member of the 300 block.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("374")> Item374
        ''' <summary>
        ''' Item400 is 120. The 400 block follows the 200 block's pattern of 30s, 40s to 53, 60s to
        ''' 62, 70s to 71, 80s to 82, 88 and 90. Its first run, however, stops at 423, where the 200
        ''' block goes on to 224.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("400")> Item400
        <System.Xml.Serialization.XmlEnumAttribute("410")> Item410
        <System.Xml.Serialization.XmlEnumAttribute("411")> Item411
        <System.Xml.Serialization.XmlEnumAttribute("412")> Item412
        <System.Xml.Serialization.XmlEnumAttribute("413")> Item413
        <System.Xml.Serialization.XmlEnumAttribute("414")> Item414
        <System.Xml.Serialization.XmlEnumAttribute("415")> Item415
        <System.Xml.Serialization.XmlEnumAttribute("416")> Item416
        <System.Xml.Serialization.XmlEnumAttribute("417")> Item417
        <System.Xml.Serialization.XmlEnumAttribute("418")> Item418
        <System.Xml.Serialization.XmlEnumAttribute("419")> Item419
        <System.Xml.Serialization.XmlEnumAttribute("420")> Item420
        <System.Xml.Serialization.XmlEnumAttribute("421")> Item421
        <System.Xml.Serialization.XmlEnumAttribute("422")> Item422
        <System.Xml.Serialization.XmlEnumAttribute("423")> Item423
        <System.Xml.Serialization.XmlEnumAttribute("430")> Item430
        <System.Xml.Serialization.XmlEnumAttribute("431")> Item431
        <System.Xml.Serialization.XmlEnumAttribute("432")> Item432
        <System.Xml.Serialization.XmlEnumAttribute("433")> Item433
        <System.Xml.Serialization.XmlEnumAttribute("440")> Item440
        ''' <summary>
        ''' Item441 has underlying value 140. So Enum.Parse(GetType(c1002485), "140") or CType(140,
        ''' c1002485) yields Item441, which XmlSerializer then writes as "441", not "140".
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("441")> Item441
        <System.Xml.Serialization.XmlEnumAttribute("442")> Item442
        <System.Xml.Serialization.XmlEnumAttribute("443")> Item443
        <System.Xml.Serialization.XmlEnumAttribute("444")> Item444
        <System.Xml.Serialization.XmlEnumAttribute("445")> Item445
        <System.Xml.Serialization.XmlEnumAttribute("446")> Item446
        <System.Xml.Serialization.XmlEnumAttribute("447")> Item447
        <System.Xml.Serialization.XmlEnumAttribute("448")> Item448
        <System.Xml.Serialization.XmlEnumAttribute("449")> Item449
        <System.Xml.Serialization.XmlEnumAttribute("450")> Item450
        <System.Xml.Serialization.XmlEnumAttribute("451")> Item451
        <System.Xml.Serialization.XmlEnumAttribute("452")> Item452
        <System.Xml.Serialization.XmlEnumAttribute("453")> Item453
        <System.Xml.Serialization.XmlEnumAttribute("460")> Item460
        <System.Xml.Serialization.XmlEnumAttribute("461")> Item461
        <System.Xml.Serialization.XmlEnumAttribute("462")> Item462
        <System.Xml.Serialization.XmlEnumAttribute("470")> Item470
        <System.Xml.Serialization.XmlEnumAttribute("471")> Item471
        <System.Xml.Serialization.XmlEnumAttribute("480")> Item480
        <System.Xml.Serialization.XmlEnumAttribute("481")> Item481
        <System.Xml.Serialization.XmlEnumAttribute("482")> Item482
        ''' <summary>
        ''' Item488, at 161, sits between 482 and 490, with 483 to 487 and 489 absent, matching
        ''' Item288 in the 200 block.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("488")> Item488
        ''' <summary>
        ''' Item490 is 162 and is the last member that belongs to a block with sub-codes.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("490")> Item490
        ''' <summary>
        ''' From 500 on, the codes step by 10 with no sub-codes, so values such as 511 are rejected.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("500")> Item500
        ''' <summary>
        ''' Item510 is 164. Only the listed multiples of ten are read, and nothing between 550 and
        ''' 610 is present.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("510")> Item510
        <System.Xml.Serialization.XmlEnumAttribute("520")> Item520
        <System.Xml.Serialization.XmlEnumAttribute("530")> Item530
        <System.Xml.Serialization.XmlEnumAttribute("540")> Item540
        <System.Xml.Serialization.XmlEnumAttribute("550")> Item550
        ''' <summary>
        ''' There is no 600 head, so the group starts at Item610, value 169, and the text "600"
        ''' fails to deserialize. The 500 and 700 groups do have heads.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("610")> Item610
        <System.Xml.Serialization.XmlEnumAttribute("620")> Item620
        <System.Xml.Serialization.XmlEnumAttribute("630")> Item630
        ''' <summary>
        ''' Item700 is 172, Item710 is 173 and Item720 is 174, so the integers again carry no trace
        ''' of the codes.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("700")> Item700
        <System.Xml.Serialization.XmlEnumAttribute("710")> Item710
        <System.Xml.Serialization.XmlEnumAttribute("720")> Item720
        ''' <summary>
        ''' Item810 is 175 and is the only 800 code, so "800" itself is not accepted.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("810")> Item810
        ''' <summary>
        ''' Item910 is the last member, with underlying value 176. Appending after it is the only
        ''' change that leaves the existing integers untouched.
        ''' </summary>
        <System.Xml.Serialization.XmlEnumAttribute("910")> Item910
    End Enum

End Namespace
