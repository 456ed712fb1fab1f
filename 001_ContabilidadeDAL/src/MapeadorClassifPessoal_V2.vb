''' <summary>
''' Pairs a personnel-expense classification key, suffixed with a fund source, with a
''' chart-of-accounts entry. The shared fields form a fixed table with one region per fund source.
''' GetClassifsPessoal_64 builds the same kind of pair from an accounting plan. Both follow the
''' pattern Classif "{classification}_{FF}" and ContaPOC "{account}#{FF}_000_{classification}". For
''' example, "010105A0B0_111" pairs with "642.122#111_000_010105A0B0".
''' </summary>
Public Class MapeadorClassifPessoal_V2

    ''' <summary>
    ''' Compact classification followed by "_" and the fund source, such as "010103A0A0_111". This
    ''' is the key callers match on.
    ''' </summary>
    Public Property Classif As String
    ''' <summary>
    ''' Account code, then "#", the fund source, "_000_" and the classification again. It is empty
    ''' for aggregate levels that map to no account. The setter is public, so changing it on a
    ''' shared field changes it for every user of that field.
    ''' </summary>
    Public Property ContaPOC As String

    ''' <summary>
    ''' Cache filled by GetClassifsPessoal_64. It starts as an empty list, so the first call always
    ''' builds it. Being Shared, it is one list for every caller in the process.
    ''' </summary>
    Shared _ListaCCP As New List(Of MapeadorClassifPessoal_V2)

#Region "Ficha 64"
#Region "FF111"
    ''' <summary>
    ''' Aggregate levels like this one carry an empty ContaPOC, so a search for "#111_000_" in
    ''' ContaPOC never matches them.
    ''' </summary>
    Public Shared C0100000000_111 As New MapeadorClassifPessoal_V2("0100000000_111", "")

    Public Shared C0101000000_111 As New MapeadorClassifPessoal_V2("0101000000_111", "")
    ''' <summary>
    ''' The only link between this group key and the 010103 detail keys below it is their shared
    ''' leading characters. The class stores no parent reference, so any grouping has to come from
    ''' comparing string prefixes.
    ''' </summary>
    Public Shared C0101030000_111 As New MapeadorClassifPessoal_V2("0101030000_111", "")

    ''' <summary>
    ''' Within a group, keys that differ only in a final 0 or 9 share one account. The letter before
    ''' that digit picks the subaccount: A0A0 and A0A9 go to 642.111, while A0B0 and A0B9 go to
    ''' 642.112.
    ''' </summary>
    Public Shared C010103A0A0_111 As New MapeadorClassifPessoal_V2("010103A0A0_111", "642.111#111_000_010103A0A0")
    ''' <summary>
    ''' A0A9 repeats the account of A0A0 on the line above. ContaPOC still differs, because it ends
    ''' with the full classification. Two fields that share an account code before "#" therefore
    ''' never have equal ContaPOC strings: "642.111#111_000_010103A0A0" and
    ''' "642.111#111_000_010103A0A9".
    ''' </summary>
    Public Shared C010103A0A9_111 As New MapeadorClassifPessoal_V2("010103A0A9_111", "642.111#111_000_010103A0A9")
    ''' <summary>
    ''' Going from the A0A pair to the A0B pair raises only the last digit of the account, here from
    ''' 642.111 to 642.112. Most detail groups in every region take the same one-step rise between
    ''' their A and B families.
    ''' </summary>
    Public Shared C010103A0B0_111 As New MapeadorClassifPessoal_V2("010103A0B0_111", "642.112#111_000_010103A0B0")
    Public Shared C010103A0B9_111 As New MapeadorClassifPessoal_V2("010103A0B9_111", "642.112#111_000_010103A0B9")
    ''' <summary>
    ''' 010104 reuses the accounts of 010103, 642.111 and 642.112, so two different classifications
    ''' post to one account. A reverse search on the account code alone returns keys of both groups.
    ''' Only the classification tail of ContaPOC, or Classif itself, tells them apart.
    ''' </summary>
    Public Shared C010104A0A0_111 As New MapeadorClassifPessoal_V2("010104A0A0_111", "642.111#111_000_010104A0A0")
    Public Shared C010104A0A9_111 As New MapeadorClassifPessoal_V2("010104A0A9_111", "642.111#111_000_010104A0A9")
    Public Shared C010104A0B0_111 As New MapeadorClassifPessoal_V2("010104A0B0_111", "642.112#111_000_010104A0B0")
    Public Shared C010104A0B9_111 As New MapeadorClassifPessoal_V2("010104A0B9_111", "642.112#111_000_010104A0B9")
    ''' <summary>
    ''' 010105 and 010106 share 642.121 and 642.122. This is the same reuse of one account pair by
    ''' two neighbouring groups as 010103 and 010104 show just above.
    ''' </summary>
    Public Shared C010105A0A0_111 As New MapeadorClassifPessoal_V2("010105A0A0_111", "642.121#111_000_010105A0A0")
    Public Shared C010105A0A9_111 As New MapeadorClassifPessoal_V2("010105A0A9_111", "642.121#111_000_010105A0A9")
    Public Shared C010105A0B0_111 As New MapeadorClassifPessoal_V2("010105A0B0_111", "642.122#111_000_010105A0B0")
    Public Shared C010105A0B9_111 As New MapeadorClassifPessoal_V2("010105A0B9_111", "642.122#111_000_010105A0B9")
    ''' <summary>
    ''' Apart from the group digits in Classif and in the ContaPOC tail, these four fields match the
    ''' 010105 fields line for line. Changing the account of one group therefore does not change the
    ''' other.
    ''' </summary>
    Public Shared C010106A0A0_111 As New MapeadorClassifPessoal_V2("010106A0A0_111", "642.121#111_000_010106A0A0")
    Public Shared C010106A0A9_111 As New MapeadorClassifPessoal_V2("010106A0A9_111", "642.121#111_000_010106A0A9")
    Public Shared C010106A0B0_111 As New MapeadorClassifPessoal_V2("010106A0B0_111", "642.122#111_000_010106A0B0")
    Public Shared C010106A0B9_111 As New MapeadorClassifPessoal_V2("010106A0B9_111", "642.122#111_000_010106A0B9")
    ''' <summary>
    ''' 010108 goes to its own pair, 642.161 and 642.162. No other classification group in the table
    ''' uses these two accounts.
    ''' </summary>
    Public Shared C010108A0A0_111 As New MapeadorClassifPessoal_V2("010108A0A0_111", "642.161#111_000_010108A0A0")
    Public Shared C010108A0A9_111 As New MapeadorClassifPessoal_V2("010108A0A9_111", "642.161#111_000_010108A0A9")
    Public Shared C010108A0B0_111 As New MapeadorClassifPessoal_V2("010108A0B0_111", "642.162#111_000_010108A0B0")
    Public Shared C010108A0B9_111 As New MapeadorClassifPessoal_V2("010108A0B9_111", "642.162#111_000_010108A0B9")
    ''' <summary>
    ''' 010109 breaks the one-step pattern. Its A0A pair goes to 642.131, but its A0B pair goes to
    ''' 642.91, a shorter code that the 040802 keys near the end of the region also use. A rule that
    ''' derived the B account by adding one to the A account would give 642.132 here, which appears
    ''' nowhere in the table.
    ''' </summary>
    Public Shared C010109A0A0_111 As New MapeadorClassifPessoal_V2("010109A0A0_111", "642.131#111_000_010109A0A0")
    Public Shared C010109A0A9_111 As New MapeadorClassifPessoal_V2("010109A0A9_111", "642.131#111_000_010109A0A9")
    Public Shared C010109A0B0_111 As New MapeadorClassifPessoal_V2("010109A0B0_111", "642.91#111_000_010109A0B0")
    Public Shared C010109A0B9_111 As New MapeadorClassifPessoal_V2("010109A0B9_111", "642.91#111_000_010109A0B9")
    ''' <summary>
    ''' 010112 has only the A0A0 and A0A9 keys, both on 642.281. No field in any region holds a
    ''' 010112 key with a B family, so a search for such a key finds no match in this table.
    ''' </summary>
    Public Shared C010112A0A0_111 As New MapeadorClassifPessoal_V2("010112A0A0_111", "642.281#111_000_010112A0A0")
    Public Shared C010112A0A9_111 As New MapeadorClassifPessoal_V2("010112A0A9_111", "642.281#111_000_010112A0A9")
    ''' <summary>
    ''' 010113 goes back to the paired pattern, with 642.241 for the A0A keys and 642.242 for the
    ''' A0B keys.
    ''' </summary>
    Public Shared C010113A0A0_111 As New MapeadorClassifPessoal_V2("010113A0A0_111", "642.241#111_000_010113A0A0")
    Public Shared C010113A0A9_111 As New MapeadorClassifPessoal_V2("010113A0A9_111", "642.241#111_000_010113A0A9")
    Public Shared C010113A0B0_111 As New MapeadorClassifPessoal_V2("010113A0B0_111", "642.242#111_000_010113A0B0")
    Public Shared C010113A0B9_111 As New MapeadorClassifPessoal_V2("010113A0B9_111", "642.242#111_000_010113A0B9")
    ''' <summary>
    ''' In 010114 the two characters after the group digits are letters, SF or SN, and not "A0". SF
    ''' keys go to 642.411 and 642.412, and SN keys go to 642.421 and 642.422. The digit after
    ''' "642.4" follows the F or N, and the last digit follows the A or B that comes next.
    ''' </summary>
    Public Shared C010114SFA0_111 As New MapeadorClassifPessoal_V2("010114SFA0_111", "642.411#111_000_010114SFA0")
    Public Shared C010114SFA9_111 As New MapeadorClassifPessoal_V2("010114SFA9_111", "642.411#111_000_010114SFA9")
    Public Shared C010114SFB0_111 As New MapeadorClassifPessoal_V2("010114SFB0_111", "642.412#111_000_010114SFB0")
    Public Shared C010114SFB9_111 As New MapeadorClassifPessoal_V2("010114SFB9_111", "642.412#111_000_010114SFB9")
    ''' <summary>
    ''' The SN block mirrors the SF block above it. Each SN key has the account of its SF
    ''' counterpart with the digit after "642.4" raised from 1 to 2: SFA0 is on 642.411 and SNA0 on
    ''' 642.421, and SFB9 is on 642.412 and SNB9 on 642.422.
    ''' </summary>
    Public Shared C010114SNA0_111 As New MapeadorClassifPessoal_V2("010114SNA0_111", "642.421#111_000_010114SNA0")
    Public Shared C010114SNA9_111 As New MapeadorClassifPessoal_V2("010114SNA9_111", "642.421#111_000_010114SNA9")
    Public Shared C010114SNB0_111 As New MapeadorClassifPessoal_V2("010114SNB0_111", "642.422#111_000_010114SNB0")
    Public Shared C010114SNB9_111 As New MapeadorClassifPessoal_V2("010114SNB9_111", "642.422#111_000_010114SNB9")


    ''' <summary>
    ''' Second group level, also with an empty ContaPOC. It heads the 0102 keys. Most of their
    ''' detail keys drop the middle "0A" or "0B" letters that the 0101 keys carry.
    ''' </summary>
    Public Shared C0102000000_111 As New MapeadorClassifPessoal_V2("0102000000_111", "")

    ''' <summary>
    ''' Here the keys have no middle "0A" or "0B". A000 and A009 go to 642.211, and B000 and B009 go
    ''' to 642.212.
    ''' </summary>
    Public Shared C010202A000_111 As New MapeadorClassifPessoal_V2("010202A000_111", "642.211#111_000_010202A000")
    Public Shared C010202A009_111 As New MapeadorClassifPessoal_V2("010202A009_111", "642.211#111_000_010202A009")
    ''' <summary>
    ''' The B000 and B009 pair goes to 642.212, one step above the A pair's 642.211. This is the
    ''' same A-to-B rise as in the 0101 groups, even though the key shape is different.
    ''' </summary>
    Public Shared C010202B000_111 As New MapeadorClassifPessoal_V2("010202B000_111", "642.212#111_000_010202B000")
    Public Shared C010202B009_111 As New MapeadorClassifPessoal_V2("010202B009_111", "642.212#111_000_010202B009")
    ''' <summary>
    ''' 010205 has only a B pair, and it maps to 642.23, a code with two decimals. Account codes in
    ''' this table range from one decimal (643.1) to four (642.2711). A comparison that assumes a
    ''' fixed width, or that sorts them as strings, does not follow their numeric order.
    ''' </summary>
    Public Shared C010205B000_111 As New MapeadorClassifPessoal_V2("010205B000_111", "642.23#111_000_010205B000")
    Public Shared C010205B009_111 As New MapeadorClassifPessoal_V2("010205B009_111", "642.23#111_000_010205B009")
    ''' <summary>
    ''' 010210 also has only a B pair, on 642.22. 010205 sits on 642.23 and 010210 on 642.22, so the
    ''' order of accounts does not follow the order of classification groups.
    ''' </summary>
    Public Shared C010210B000_111 As New MapeadorClassifPessoal_V2("010210B000_111", "642.22#111_000_010210B000")
    Public Shared C010210B009_111 As New MapeadorClassifPessoal_V2("010210B009_111", "642.22#111_000_010210B009")
    ''' <summary>
    ''' 010212 is the largest group. Besides these A0A and A0B keys it has B0 keys, a second set of
    ''' A0 keys with 648 accounts under the _2017 names, and the A0C, A0D and A0E keys near the end
    ''' of the region. This first set uses 642.991 for A0A and 642.992 for A0B.
    ''' </summary>
    Public Shared C010212A0A0_111 As New MapeadorClassifPessoal_V2("010212A0A0_111", "642.991#111_000_010212A0A0")
    Public Shared C010212A0A9_111 As New MapeadorClassifPessoal_V2("010212A0A9_111", "642.991#111_000_010212A0A9")
    Public Shared C010212A0B0_111 As New MapeadorClassifPessoal_V2("010212A0B0_111", "642.992#111_000_010212A0B0")
    Public Shared C010212A0B9_111 As New MapeadorClassifPessoal_V2("010212A0B9_111", "642.992#111_000_010212A0B9")
    ''' <summary>
    ''' This has the same Classif as C010212A0A0_111 but a 648.11 account instead of 642.991. Only
    ''' the field name tells the two apart, so a search by Classif over a collection holding both
    ''' returns whichever comes first.
    ''' </summary>
    Public Shared C010212A0A0_111_2017 As New MapeadorClassifPessoal_V2("010212A0A0_111", "648.11#111_000_010212A0A0")
    Public Shared C010212A0A9_111_2017 As New MapeadorClassifPessoal_V2("010212A0A9_111", "648.11#111_000_010212A0A9")
    Public Shared C010212A0B0_111_2017 As New MapeadorClassifPessoal_V2("010212A0B0_111", "648.12#111_000_010212A0B0")
    Public Shared C010212A0B9_111_2017 As New MapeadorClassifPessoal_V2("010212A0B9_111", "648.12#111_000_010212A0B9")
    ''' <summary>
    ''' The B0 keys of 010212 use the same 642.991 and 642.992 as the A0 keys. Here the letter in
    ''' the seventh position of the classification does not change the account, while the letter in
    ''' the ninth position still splits 991 from 992.
    ''' </summary>
    Public Shared C010212B0A0_111 As New MapeadorClassifPessoal_V2("010212B0A0_111", "642.991#111_000_010212B0A0")
    Public Shared C010212B0A9_111 As New MapeadorClassifPessoal_V2("010212B0A9_111", "642.991#111_000_010212B0A9")
    Public Shared C010212B0B0_111 As New MapeadorClassifPessoal_V2("010212B0B0_111", "642.992#111_000_010212B0B0")
    Public Shared C010212B0B9_111 As New MapeadorClassifPessoal_V2("010212B0B9_111", "642.992#111_000_010212B0B9")
    ''' <summary>
    ''' 010214 has keys ending in 1 and 2 as well as 0 and 9. A0A1, A0A9 and A0A2 all go to 642.991.
    ''' The key format therefore does not limit the last character to 0 or 9, and code that pairs
    ''' keys by swapping a final 0 for a 9 would not find A0A1's partner.
    ''' </summary>
    Public Shared C010214A0A1_111 As New MapeadorClassifPessoal_V2("010214A0A1_111", "642.991#111_000_010214A0A1")
    Public Shared C010214A0A9_111 As New MapeadorClassifPessoal_V2("010214A0A9_111", "642.991#111_000_010214A0A9")
    Public Shared C010214A0A2_111 As New MapeadorClassifPessoal_V2("010214A0A2_111", "642.991#111_000_010214A0A2")
    ''' <summary>
    ''' A000 and A009 join the A0A keys on 642.991. Five 010214 keys (A0A1, A0A9, A0A2, A000 and
    ''' A009) share that one account, while only the B000 and B009 pair uses 642.992.
    ''' </summary>
    Public Shared C010214A000_111 As New MapeadorClassifPessoal_V2("010214A000_111", "642.991#111_000_010214A000")
    Public Shared C010214A009_111 As New MapeadorClassifPessoal_V2("010214A009_111", "642.991#111_000_010214A009")
    Public Shared C010214B000_111 As New MapeadorClassifPessoal_V2("010214B000_111", "642.992#111_000_010214B000")
    Public Shared C010214B009_111 As New MapeadorClassifPessoal_V2("010214B009_111", "642.992#111_000_010214B009")


    ''' <summary>
    ''' Third group level, again with no account. It heads the 0103 keys, which include the one
    ''' group level in the table that does carry an account, 0103080000.
    ''' </summary>
    Public Shared C0103000000_111 As New MapeadorClassifPessoal_V2("0103000000_111", "")

    ''' <summary>
    ''' 010301 leaves the 642 range for 645.11 and 645.12. These are the first 645 accounts in the
    ''' table. 010305 below also uses 645, with the 645.2x and 645.3x codes.
    ''' </summary>
    Public Shared C010301A0A0_111 As New MapeadorClassifPessoal_V2("010301A0A0_111", "645.11#111_000_010301A0A0")
    Public Shared C010301A0A9_111 As New MapeadorClassifPessoal_V2("010301A0A9_111", "645.11#111_000_010301A0A9")
    Public Shared C010301A0B0_111 As New MapeadorClassifPessoal_V2("010301A0B0_111", "645.12#111_000_010301A0B0")
    Public Shared C010301A0B9_111 As New MapeadorClassifPessoal_V2("010301A0B9_111", "645.12#111_000_010301A0B9")
    ''' <summary>
    ''' 010303 has three letter families, A, B and C. A and B use the 010202-style key without a
    ''' middle letter and go to 642.311 and 642.312. The C family has both shapes, C000/C009 and
    ''' C0A0 to C0B9, and has a second account set under the _2017 names further down.
    ''' </summary>
    Public Shared C010303A000_111 As New MapeadorClassifPessoal_V2("010303A000_111", "642.311#111_000_010303A000")
    Public Shared C010303A009_111 As New MapeadorClassifPessoal_V2("010303A009_111", "642.311#111_000_010303A009")
    Public Shared C010303B000_111 As New MapeadorClassifPessoal_V2("010303B000_111", "642.312#111_000_010303B000")
    Public Shared C010303B009_111 As New MapeadorClassifPessoal_V2("010303B009_111", "642.312#111_000_010303B009")
    ''' <summary>
    ''' C000/C009 and C0A0/C0A9 all go to 642.331, while C0B0/C0B9 go to 642.332.
    ''' </summary>
    Public Shared C010303C000_111 As New MapeadorClassifPessoal_V2("010303C000_111", "642.331#111_000_010303C000")
    Public Shared C010303C009_111 As New MapeadorClassifPessoal_V2("010303C009_111", "642.331#111_000_010303C009")
    Public Shared C010303C0A0_111 As New MapeadorClassifPessoal_V2("010303C0A0_111", "642.331#111_000_010303C0A0")
    Public Shared C010303C0A9_111 As New MapeadorClassifPessoal_V2("010303C0A9_111", "642.331#111_000_010303C0A9")
    Public Shared C010303C0B0_111 As New MapeadorClassifPessoal_V2("010303C0B0_111", "642.332#111_000_010303C0B0")
    Public Shared C010303C0B9_111 As New MapeadorClassifPessoal_V2("010303C0B9_111", "642.332#111_000_010303C0B9")
    ''' <summary>
    ''' 010304 uses 642.321 and 642.322. The 642.31x accounts belong to the A and B families of
    ''' 010303, 642.32x to 010304, and 642.33x to the C family of 010303 again. The account
    ''' numbering does not follow the classification groups one to one.
    ''' </summary>
    Public Shared C010304A000_111 As New MapeadorClassifPessoal_V2("010304A000_111", "642.321#111_000_010304A000")
    Public Shared C010304A009_111 As New MapeadorClassifPessoal_V2("010304A009_111", "642.321#111_000_010304A009")
    Public Shared C010304B000_111 As New MapeadorClassifPessoal_V2("010304B000_111", "642.322#111_000_010304B000")
    Public Shared C010304B009_111 As New MapeadorClassifPessoal_V2("010304B009_111", "642.322#111_000_010304B009")
    ''' <summary>
    ''' In this group, the second key of each pair does not end like the first. A0AA pairs with A0A9
    ''' (645.21), A0AB with A0F9 (645.22), A0BA with A0D9 (645.31) and A0BB with A0E9 (645.32).
    ''' </summary>
    Public Shared C010305A0AA_111 As New MapeadorClassifPessoal_V2("010305A0AA_111", "645.21#111_000_010305A0AA")
    Public Shared C010305A0A9_111 As New MapeadorClassifPessoal_V2("010305A0A9_111", "645.21#111_000_010305A0A9")
    Public Shared C010305A0AB_111 As New MapeadorClassifPessoal_V2("010305A0AB_111", "645.22#111_000_010305A0AB")
    ''' <summary>
    ''' A0AB's partner is A0F9, not A0B9. A rule that built the 9-ending key by changing A0AB's last
    ''' character would give A0A9, which belongs to 645.21 and not to 645.22.
    ''' </summary>
    Public Shared C010305A0F9_111 As New MapeadorClassifPessoal_V2("010305A0F9_111", "645.22#111_000_010305A0F9")
    Public Shared C010305A0BA_111 As New MapeadorClassifPessoal_V2("010305A0BA_111", "645.31#111_000_010305A0BA")
    ''' <summary>
    ''' A0BA and A0D9 together map to 645.31. The 645.2x accounts belong to keys beginning "A0A"
    ''' (A0AA, A0AB), and the 645.3x accounts to keys beginning "A0B" (A0BA, A0BB), together with
    ''' their odd 9-ending partners.
    ''' </summary>
    Public Shared C010305A0D9_111 As New MapeadorClassifPessoal_V2("010305A0D9_111", "645.31#111_000_010305A0D9")
    Public Shared C010305A0BB_111 As New MapeadorClassifPessoal_V2("010305A0BB_111", "645.32#111_000_010305A0BB")
    Public Shared C010305A0E9_111 As New MapeadorClassifPessoal_V2("010305A0E9_111", "645.32#111_000_010305A0E9")

    ''' <summary>
    ''' Unlike the other keys ending in 0000, this group level has an account of its own, 643.9,
    ''' shared with its 0009 pair.
    ''' </summary>
    Public Shared C0103080000_111 As New MapeadorClassifPessoal_V2("0103080000_111", "643.9#111_000_0103080000")
    Public Shared C0103080009_111 As New MapeadorClassifPessoal_V2("0103080009_111", "643.9#111_000_0103080009")
    ''' <summary>
    ''' The 010308 A and B pairs go to 643.1 and 643.2. Together with 643.9 on the group level
    ''' above, every 643 account in the table belongs to 010308.
    ''' </summary>
    Public Shared C010308A000_111 As New MapeadorClassifPessoal_V2("010308A000_111", "643.1#111_000_010308A000")
    Public Shared C010308A009_111 As New MapeadorClassifPessoal_V2("010308A009_111", "643.1#111_000_010308A009")
    Public Shared C010308B000_111 As New MapeadorClassifPessoal_V2("010308B000_111", "643.2#111_000_010308B000")
    Public Shared C010308B009_111 As New MapeadorClassifPessoal_V2("010308B009_111", "643.2#111_000_010308B009")
    ''' <summary>
    ''' 010309 has only a B pair, on 648.2. A StartsWith test on "648.2" also matches the 648.21 and
    ''' 648.22 accounts of 010212. Telling them apart needs the full code up to "#", or an exact
    ''' comparison.
    ''' </summary>
    Public Shared C010309B000_111 As New MapeadorClassifPessoal_V2("010309B000_111", "648.2#111_000_010309B000")
    Public Shared C010309B009_111 As New MapeadorClassifPessoal_V2("010309B009_111", "648.2#111_000_010309B009")
    ''' <summary>
    ''' 010310 has four two-letter families: P0, D0, AC and SD. Each has an A pair and a B pair. P0
    ''' goes to 642.341 and 642.342.
    ''' </summary>
    Public Shared C010310P0A0_111 As New MapeadorClassifPessoal_V2("010310P0A0_111", "642.341#111_000_010310P0A0")
    Public Shared C010310P0A9_111 As New MapeadorClassifPessoal_V2("010310P0A9_111", "642.341#111_000_010310P0A9")
    Public Shared C010310P0B0_111 As New MapeadorClassifPessoal_V2("010310P0B0_111", "642.342#111_000_010310P0B0")
    Public Shared C010310P0B9_111 As New MapeadorClassifPessoal_V2("010310P0B9_111", "642.342#111_000_010310P0B9")
    ''' <summary>
    ''' The D0 family reuses 642.991 and 642.992, the accounts of 010212 and 010214. Those two
    ''' accounts therefore collect keys from three different classification groups in every region.
    ''' </summary>
    Public Shared C010310D0A0_111 As New MapeadorClassifPessoal_V2("010310D0A0_111", "642.991#111_000_010310D0A0")
    Public Shared C010310D0A9_111 As New MapeadorClassifPessoal_V2("010310D0A9_111", "642.991#111_000_010310D0A9")
    Public Shared C010310D0B0_111 As New MapeadorClassifPessoal_V2("010310D0B0_111", "642.992#111_000_010310D0B0")
    Public Shared C010310D0B9_111 As New MapeadorClassifPessoal_V2("010310D0B9_111", "642.992#111_000_010310D0B9")
    ''' <summary>
    ''' AC keys go to 646.1 and 646.2. These are the only 646 accounts in the table, and they follow
    ''' the same A-to-B rise in the last digit as the 642 families.
    ''' </summary>
    Public Shared C010310ACA0_111 As New MapeadorClassifPessoal_V2("010310ACA0_111", "646.1#111_000_010310ACA0")
    Public Shared C010310ACA9_111 As New MapeadorClassifPessoal_V2("010310ACA9_111", "646.1#111_000_010310ACA9")
    Public Shared C010310ACB0_111 As New MapeadorClassifPessoal_V2("010310ACB0_111", "646.2#111_000_010310ACB0")
    Public Shared C010310ACB9_111 As New MapeadorClassifPessoal_V2("010310ACB9_111", "646.2#111_000_010310ACB9")
    ''' <summary>
    ''' In this region and in FF123, the SD keys go to 642.351 for the A pair and 642.352 for the B
    ''' pair. The FF242 and FF243 regions put the SDB keys on 642.351 as well, so the same Classif
    ''' body maps to different accounts depending on the fund source.
    ''' </summary>
    Public Shared C010310SDA0_111 As New MapeadorClassifPessoal_V2("010310SDA0_111", "642.351#111_000_010310SDA0")
    Public Shared C010310SDA9_111 As New MapeadorClassifPessoal_V2("010310SDA9_111", "642.351#111_000_010310SDA9")
    Public Shared C010310SDB0_111 As New MapeadorClassifPessoal_V2("010310SDB0_111", "642.352#111_000_010310SDB0")
    Public Shared C010310SDB9_111 As New MapeadorClassifPessoal_V2("010310SDB9_111", "642.352#111_000_010310SDB9")

    ''' <summary>
    ''' Keys under 0408 are kept in this table too. Both map to 642.91, the account also used by
    ''' 010109A0B0 and 010109A0B9.
    ''' </summary>
    Public Shared C040802B0B0_111 As New MapeadorClassifPessoal_V2("040802B0B0_111", "642.91#111_000_040802B0B0")
    Public Shared C040802B0B9_111 As New MapeadorClassifPessoal_V2("040802B0B9_111", "642.91#111_000_040802B0B9")

    'D020402A0A1    642.2711  Ordinário
    'D020402A0A9    642.2711  Gratificação natalina
    'D020402B000    642.272   Ordinário
    'D020402B009    642.272   Gratificação natalina
    'D020402A0A2    642.2712  Substituição de cargo em comissão ou função gratificada


    Public Shared C010204A0A1_111 As New MapeadorClassifPessoal_V2("010204A0A1_111", "642.2711#111_000_010204A0A1")
    Public Shared C010204A0A9_111 As New MapeadorClassifPessoal_V2("010204A0A9_111", "642.2711#111_000_010204A0A9")
    ''' <summary>
    ''' The B pair uses 642.272, while the A keys use 642.2711 and 642.2712. These two are the only
    ''' four-decimal accounts in the table, so code that parses account codes has to accept that
    ''' length.
    ''' </summary>
    Public Shared C010204B000_111 As New MapeadorClassifPessoal_V2("010204B000_111", "642.272#111_000_010204B000")
    Public Shared C010204B009_111 As New MapeadorClassifPessoal_V2("010204B009_111", "642.272#111_000_010204B009")

    ''' <summary>
    ''' A0A2 sits apart from A0A1 and A0A9 because it has its own account, 642.2712. In 010214 the
    ''' same A0A2 suffix shares 642.991 with A0A1, so a suffix does not decide the account across
    ''' groups.
    ''' </summary>
    Public Shared C010204A0A2_111 As New MapeadorClassifPessoal_V2("010204A0A2_111", "642.2712#111_000_010204A0A2")

    ''' <summary>
    ''' This has the same Classif as C010303C0A0_111 but a 642.381 account instead of 642.331. The
    ''' four fields of this block differ from their counterparts only by name and ContaPOC.
    ''' </summary>
    Public Shared C010303C0A0_111_2017 As New MapeadorClassifPessoal_V2("010303C0A0_111", "642.381#111_000_010303C0A0")
    Public Shared C010303C0A9_111_2017 As New MapeadorClassifPessoal_V2("010303C0A9_111", "642.381#111_000_010303C0A9")
    Public Shared C010303C0B0_111_2017 As New MapeadorClassifPessoal_V2("010303C0B0_111", "642.382#111_000_010303C0B0")
    Public Shared C010303C0B9_111_2017 As New MapeadorClassifPessoal_V2("010303C0B9_111", "642.382#111_000_010303C0B9")

    ''' <summary>
    ''' A0CA and A0D9 share 648.21, and A0CB and A0E9 share 648.22.
    ''' </summary>
    Public Shared C010212A0CA_111 As New MapeadorClassifPessoal_V2("010212A0CA_111", "648.21#111_000_010212A0CA")
    Public Shared C010212A0CB_111 As New MapeadorClassifPessoal_V2("010212A0CB_111", "648.22#111_000_010212A0CB")
    Public Shared C010212A0D9_111 As New MapeadorClassifPessoal_V2("010212A0D9_111", "648.21#111_000_010212A0D9")
    Public Shared C010212A0E9_111 As New MapeadorClassifPessoal_V2("010212A0E9_111", "648.22#111_000_010212A0E9")

#End Region
#Region "FF123"

    ''' <summary>
    ''' The FF123 region repeats the FF111 region key for key and account for account. Only the
    ''' suffix after "_" in Classif and the digits after "#" in ContaPOC change from 111 to 123. For
    ''' example, C010105A0B0_123 is "010105A0B0_123" with "642.122#123_000_010105A0B0".
    ''' </summary>
    Public Shared C0100000000_123 As New MapeadorClassifPessoal_V2("0100000000_123", "")

    Public Shared C0101000000_123 As New MapeadorClassifPessoal_V2("0101000000_123", "")
    Public Shared C0101030000_123 As New MapeadorClassifPessoal_V2("0101030000_123", "")

    ''' <summary>
    ''' Changing the account of one classification means editing each region that repeats it: here,
    ''' FF111, FF242 and FF243. Nothing derives one region from another, so a change made in only
    ''' one region leaves the fund sources out of step.
    ''' </summary>
    Public Shared C010103A0A0_123 As New MapeadorClassifPessoal_V2("010103A0A0_123", "642.111#123_000_010103A0A0")
    Public Shared C010103A0A9_123 As New MapeadorClassifPessoal_V2("010103A0A9_123", "642.111#123_000_010103A0A9")
    Public Shared C010103A0B0_123 As New MapeadorClassifPessoal_V2("010103A0B0_123", "642.112#123_000_010103A0B0")
    Public Shared C010103A0B9_123 As New MapeadorClassifPessoal_V2("010103A0B9_123", "642.112#123_000_010103A0B9")
    Public Shared C010104A0A0_123 As New MapeadorClassifPessoal_V2("010104A0A0_123", "642.111#123_000_010104A0A0")
    Public Shared C010104A0A9_123 As New MapeadorClassifPessoal_V2("010104A0A9_123", "642.111#123_000_010104A0A9")
    Public Shared C010104A0B0_123 As New MapeadorClassifPessoal_V2("010104A0B0_123", "642.112#123_000_010104A0B0")
    Public Shared C010104A0B9_123 As New MapeadorClassifPessoal_V2("010104A0B9_123", "642.112#123_000_010104A0B9")

    ''' <summary>
    ''' 010105 and 010106 share 642.121 and 642.122 here as in FF111, and the 010103 and 010104 pair
    ''' above shares 642.111 and 642.112.
    ''' </summary>
    Public Shared C010105A0A0_123 As New MapeadorClassifPessoal_V2("010105A0A0_123", "642.121#123_000_010105A0A0")
    Public Shared C010105A0A9_123 As New MapeadorClassifPessoal_V2("010105A0A9_123", "642.121#123_000_010105A0A9")
    Public Shared C010105A0B0_123 As New MapeadorClassifPessoal_V2("010105A0B0_123", "642.122#123_000_010105A0B0")
    Public Shared C010105A0B9_123 As New MapeadorClassifPessoal_V2("010105A0B9_123", "642.122#123_000_010105A0B9")

    Public Shared C010106A0A0_123 As New MapeadorClassifPessoal_V2("010106A0A0_123", "642.121#123_000_010106A0A0")
    Public Shared C010106A0A9_123 As New MapeadorClassifPessoal_V2("010106A0A9_123", "642.121#123_000_010106A0A9")
    Public Shared C010106A0B0_123 As New MapeadorClassifPessoal_V2("010106A0B0_123", "642.122#123_000_010106A0B0")
    Public Shared C010106A0B9_123 As New MapeadorClassifPessoal_V2("010106A0B9_123", "642.122#123_000_010106A0B9")
    Public Shared C010108A0A0_123 As New MapeadorClassifPessoal_V2("010108A0A0_123", "642.161#123_000_010108A0A0")
    Public Shared C010108A0A9_123 As New MapeadorClassifPessoal_V2("010108A0A9_123", "642.161#123_000_010108A0A9")
    Public Shared C010108A0B0_123 As New MapeadorClassifPessoal_V2("010108A0B0_123", "642.162#123_000_010108A0B0")
    Public Shared C010108A0B9_123 As New MapeadorClassifPessoal_V2("010108A0B9_123", "642.162#123_000_010108A0B9")
    Public Shared C010109A0A0_123 As New MapeadorClassifPessoal_V2("010109A0A0_123", "642.131#123_000_010109A0A0")
    Public Shared C010109A0A9_123 As New MapeadorClassifPessoal_V2("010109A0A9_123", "642.131#123_000_010109A0A9")
    ''' <summary>
    ''' The 010109 B pair is on 642.91 as in FF111. It shares that account with C040802B0B0_123 and
    ''' C040802B0B9_123, so changing one without the others splits an account that the table keeps
    ''' joint.
    ''' </summary>
    Public Shared C010109A0B0_123 As New MapeadorClassifPessoal_V2("010109A0B0_123", "642.91#123_000_010109A0B0")
    Public Shared C010109A0B9_123 As New MapeadorClassifPessoal_V2("010109A0B9_123", "642.91#123_000_010109A0B9")
    Public Shared C010112A0A0_123 As New MapeadorClassifPessoal_V2("010112A0A0_123", "642.281#123_000_010112A0A0")
    Public Shared C010112A0A9_123 As New MapeadorClassifPessoal_V2("010112A0A9_123", "642.281#123_000_010112A0A9")
    Public Shared C010113A0A0_123 As New MapeadorClassifPessoal_V2("010113A0A0_123", "642.241#123_000_010113A0A0")
    Public Shared C010113A0A9_123 As New MapeadorClassifPessoal_V2("010113A0A9_123", "642.241#123_000_010113A0A9")
    Public Shared C010113A0B0_123 As New MapeadorClassifPessoal_V2("010113A0B0_123", "642.242#123_000_010113A0B0")
    Public Shared C010113A0B9_123 As New MapeadorClassifPessoal_V2("010113A0B9_123", "642.242#123_000_010113A0B9")
    Public Shared C010114SFA0_123 As New MapeadorClassifPessoal_V2("010114SFA0_123", "642.411#123_000_010114SFA0")
    Public Shared C010114SFA9_123 As New MapeadorClassifPessoal_V2("010114SFA9_123", "642.411#123_000_010114SFA9")
    Public Shared C010114SFB0_123 As New MapeadorClassifPessoal_V2("010114SFB0_123", "642.412#123_000_010114SFB0")
    Public Shared C010114SFB9_123 As New MapeadorClassifPessoal_V2("010114SFB9_123", "642.412#123_000_010114SFB9")
    Public Shared C010114SNA0_123 As New MapeadorClassifPessoal_V2("010114SNA0_123", "642.421#123_000_010114SNA0")
    Public Shared C010114SNA9_123 As New MapeadorClassifPessoal_V2("010114SNA9_123", "642.421#123_000_010114SNA9")
    Public Shared C010114SNB0_123 As New MapeadorClassifPessoal_V2("010114SNB0_123", "642.422#123_000_010114SNB0")
    Public Shared C010114SNB9_123 As New MapeadorClassifPessoal_V2("010114SNB9_123", "642.422#123_000_010114SNB9")


    Public Shared C0102000000_123 As New MapeadorClassifPessoal_V2("0102000000_123", "")


    Public Shared C010202A000_123 As New MapeadorClassifPessoal_V2("010202A000_123", "642.211#123_000_010202A000")
    Public Shared C010202A009_123 As New MapeadorClassifPessoal_V2("010202A009_123", "642.211#123_000_010202A009")
    Public Shared C010202B000_123 As New MapeadorClassifPessoal_V2("010202B000_123", "642.212#123_000_010202B000")
    Public Shared C010202B009_123 As New MapeadorClassifPessoal_V2("010202B009_123", "642.212#123_000_010202B009")
    Public Shared C010205B000_123 As New MapeadorClassifPessoal_V2("010205B000_123", "642.23#123_000_010205B000")
    Public Shared C010205B009_123 As New MapeadorClassifPessoal_V2("010205B009_123", "642.23#123_000_010205B009")
    Public Shared C010210B000_123 As New MapeadorClassifPessoal_V2("010210B000_123", "642.22#123_000_010210B000")
    Public Shared C010210B009_123 As New MapeadorClassifPessoal_V2("010210B009_123", "642.22#123_000_010210B009")
    ''' <summary>
    ''' The FF123 010212 keys repeat the FF111 split between the 642.991/642.992 fields and the 648
    ''' _2017 fields that carry the same Classif.
    ''' </summary>
    Public Shared C010212A0A0_123 As New MapeadorClassifPessoal_V2("010212A0A0_123", "642.991#123_000_010212A0A0")
    Public Shared C010212A0A9_123 As New MapeadorClassifPessoal_V2("010212A0A9_123", "642.991#123_000_010212A0A9")
    Public Shared C010212A0B0_123 As New MapeadorClassifPessoal_V2("010212A0B0_123", "642.992#123_000_010212A0B0")
    Public Shared C010212A0B9_123 As New MapeadorClassifPessoal_V2("010212A0B9_123", "642.992#123_000_010212A0B9")
    ''' <summary>
    ''' These repeat the Classif of C010212A0A0_123 to C010212A0B9_123 with 648.11 and 648.12
    ''' accounts, so Classif alone does not identify one mapping.
    ''' </summary>
    Public Shared C010212A0A0_123_2017 As New MapeadorClassifPessoal_V2("010212A0A0_123", "648.11#123_000_010212A0A0")
    Public Shared C010212A0A9_123_2017 As New MapeadorClassifPessoal_V2("010212A0A9_123", "648.11#123_000_010212A0A9")
    Public Shared C010212A0B0_123_2017 As New MapeadorClassifPessoal_V2("010212A0B0_123", "648.12#123_000_010212A0B0")
    Public Shared C010212A0B9_123_2017 As New MapeadorClassifPessoal_V2("010212A0B9_123", "648.12#123_000_010212A0B9")
    Public Shared C010212B0A0_123 As New MapeadorClassifPessoal_V2("010212B0A0_123", "642.991#123_000_010212B0A0")
    Public Shared C010212B0A9_123 As New MapeadorClassifPessoal_V2("010212B0A9_123", "642.991#123_000_010212B0A9")
    Public Shared C010212B0B0_123 As New MapeadorClassifPessoal_V2("010212B0B0_123", "642.992#123_000_010212B0B0")
    Public Shared C010212B0B9_123 As New MapeadorClassifPessoal_V2("010212B0B9_123", "642.992#123_000_010212B0B9")
    Public Shared C010214A0A1_123 As New MapeadorClassifPessoal_V2("010214A0A1_123", "642.991#123_000_010214A0A1")
    Public Shared C010214A0A9_123 As New MapeadorClassifPessoal_V2("010214A0A9_123", "642.991#123_000_010214A0A9")
    Public Shared C010214A0A2_123 As New MapeadorClassifPessoal_V2("010214A0A2_123", "642.991#123_000_010214A0A2")
    Public Shared C010214A000_123 As New MapeadorClassifPessoal_V2("010214A000_123", "642.991#123_000_010214A000")
    Public Shared C010214A009_123 As New MapeadorClassifPessoal_V2("010214A009_123", "642.991#123_000_010214A009")
    Public Shared C010214B000_123 As New MapeadorClassifPessoal_V2("010214B000_123", "642.992#123_000_010214B000")
    Public Shared C010214B009_123 As New MapeadorClassifPessoal_V2("010214B009_123", "642.992#123_000_010214B009")

    Public Shared C0103000000_123 As New MapeadorClassifPessoal_V2("0103000000_123", "")


    Public Shared C010301A0A0_123 As New MapeadorClassifPessoal_V2("010301A0A0_123", "645.11#123_000_010301A0A0")
    Public Shared C010301A0A9_123 As New MapeadorClassifPessoal_V2("010301A0A9_123", "645.11#123_000_010301A0A9")
    Public Shared C010301A0B0_123 As New MapeadorClassifPessoal_V2("010301A0B0_123", "645.12#123_000_010301A0B0")
    Public Shared C010301A0B9_123 As New MapeadorClassifPessoal_V2("010301A0B9_123", "645.12#123_000_010301A0B9")
    Public Shared C010303A000_123 As New MapeadorClassifPessoal_V2("010303A000_123", "642.311#123_000_010303A000")
    Public Shared C010303A009_123 As New MapeadorClassifPessoal_V2("010303A009_123", "642.311#123_000_010303A009")
    Public Shared C010303B000_123 As New MapeadorClassifPessoal_V2("010303B000_123", "642.312#123_000_010303B000")
    Public Shared C010303B009_123 As New MapeadorClassifPessoal_V2("010303B009_123", "642.312#123_000_010303B009")
    Public Shared C010303C000_123 As New MapeadorClassifPessoal_V2("010303C000_123", "642.331#123_000_010303C000")
    Public Shared C010303C009_123 As New MapeadorClassifPessoal_V2("010303C009_123", "642.331#123_000_010303C009")
    Public Shared C010303C0A0_123 As New MapeadorClassifPessoal_V2("010303C0A0_123", "642.331#123_000_010303C0A0")
    Public Shared C010303C0A9_123 As New MapeadorClassifPessoal_V2("010303C0A9_123", "642.331#123_000_010303C0A9")
    Public Shared C010303C0B0_123 As New MapeadorClassifPessoal_V2("010303C0B0_123", "642.332#123_000_010303C0B0")
    Public Shared C010303C0B9_123 As New MapeadorClassifPessoal_V2("010303C0B9_123", "642.332#123_000_010303C0B9")
    Public Shared C010304A000_123 As New MapeadorClassifPessoal_V2("010304A000_123", "642.321#123_000_010304A000")
    Public Shared C010304A009_123 As New MapeadorClassifPessoal_V2("010304A009_123", "642.321#123_000_010304A009")
    Public Shared C010304B000_123 As New MapeadorClassifPessoal_V2("010304B000_123", "642.322#123_000_010304B000")
    Public Shared C010304B009_123 As New MapeadorClassifPessoal_V2("010304B009_123", "642.322#123_000_010304B009")
    Public Shared C010305A0AA_123 As New MapeadorClassifPessoal_V2("010305A0AA_123", "645.21#123_000_010305A0AA")
    Public Shared C010305A0A9_123 As New MapeadorClassifPessoal_V2("010305A0A9_123", "645.21#123_000_010305A0A9")
    Public Shared C010305A0AB_123 As New MapeadorClassifPessoal_V2("010305A0AB_123", "645.22#123_000_010305A0AB")
    Public Shared C010305A0F9_123 As New MapeadorClassifPessoal_V2("010305A0F9_123", "645.22#123_000_010305A0F9")
    Public Shared C010305A0BA_123 As New MapeadorClassifPessoal_V2("010305A0BA_123", "645.31#123_000_010305A0BA")
    Public Shared C010305A0D9_123 As New MapeadorClassifPessoal_V2("010305A0D9_123", "645.31#123_000_010305A0D9")
    Public Shared C010305A0BB_123 As New MapeadorClassifPessoal_V2("010305A0BB_123", "645.32#123_000_010305A0BB")
    Public Shared C010305A0E9_123 As New MapeadorClassifPessoal_V2("010305A0E9_123", "645.32#123_000_010305A0E9")

    ''' <summary>
    ''' The group level 0103080000 has an account in FF123 too. Of the keys ending in 0000, only the
    ''' 010308 ones carry an account in any region.
    ''' </summary>
    Public Shared C0103080000_123 As New MapeadorClassifPessoal_V2("0103080000_123", "643.9#123_000_0103080000")
    Public Shared C0103080009_123 As New MapeadorClassifPessoal_V2("0103080009_123", "643.9#123_000_0103080009")
    Public Shared C010308A000_123 As New MapeadorClassifPessoal_V2("010308A000_123", "643.1#123_000_010308A000")
    Public Shared C010308A009_123 As New MapeadorClassifPessoal_V2("010308A009_123", "643.1#123_000_010308A009")
    Public Shared C010308B000_123 As New MapeadorClassifPessoal_V2("010308B000_123", "643.2#123_000_010308B000")
    Public Shared C010308B009_123 As New MapeadorClassifPessoal_V2("010308B009_123", "643.2#123_000_010308B009")
    Public Shared C010309B000_123 As New MapeadorClassifPessoal_V2("010309B000_123", "648.2#123_000_010309B000")
    Public Shared C010309B009_123 As New MapeadorClassifPessoal_V2("010309B009_123", "648.2#123_000_010309B009")
    Public Shared C010310P0A0_123 As New MapeadorClassifPessoal_V2("010310P0A0_123", "642.341#123_000_010310P0A0")
    Public Shared C010310P0A9_123 As New MapeadorClassifPessoal_V2("010310P0A9_123", "642.341#123_000_010310P0A9")
    Public Shared C010310P0B0_123 As New MapeadorClassifPessoal_V2("010310P0B0_123", "642.342#123_000_010310P0B0")
    Public Shared C010310P0B9_123 As New MapeadorClassifPessoal_V2("010310P0B9_123", "642.342#123_000_010310P0B9")
    Public Shared C010310D0A0_123 As New MapeadorClassifPessoal_V2("010310D0A0_123", "642.991#123_000_010310D0A0")
    Public Shared C010310D0A9_123 As New MapeadorClassifPessoal_V2("010310D0A9_123", "642.991#123_000_010310D0A9")
    Public Shared C010310D0B0_123 As New MapeadorClassifPessoal_V2("010310D0B0_123", "642.992#123_000_010310D0B0")
    Public Shared C010310D0B9_123 As New MapeadorClassifPessoal_V2("010310D0B9_123", "642.992#123_000_010310D0B9")
    Public Shared C010310ACA0_123 As New MapeadorClassifPessoal_V2("010310ACA0_123", "646.1#123_000_010310ACA0")
    Public Shared C010310ACA9_123 As New MapeadorClassifPessoal_V2("010310ACA9_123", "646.1#123_000_010310ACA9")
    Public Shared C010310ACB0_123 As New MapeadorClassifPessoal_V2("010310ACB0_123", "646.2#123_000_010310ACB0")
    Public Shared C010310ACB9_123 As New MapeadorClassifPessoal_V2("010310ACB9_123", "646.2#123_000_010310ACB9")
    Public Shared C010310SDA0_123 As New MapeadorClassifPessoal_V2("010310SDA0_123", "642.351#123_000_010310SDA0")
    Public Shared C010310SDA9_123 As New MapeadorClassifPessoal_V2("010310SDA9_123", "642.351#123_000_010310SDA9")
    ''' <summary>
    ''' In FF123 the SDB keys keep 642.352, the same as FF111. The FF242 and FF243 regions use
    ''' 642.351 for them.
    ''' </summary>
    Public Shared C010310SDB0_123 As New MapeadorClassifPessoal_V2("010310SDB0_123", "642.352#123_000_010310SDB0")
    Public Shared C010310SDB9_123 As New MapeadorClassifPessoal_V2("010310SDB9_123", "642.352#123_000_010310SDB9")

    Public Shared C040802B0B0_123 As New MapeadorClassifPessoal_V2("040802B0B0_123", "642.91#123_000_040802B0B0")
    Public Shared C040802B0B9_123 As New MapeadorClassifPessoal_V2("040802B0B9_123", "642.91#123_000_040802B0B9")

    'D020402A0A1    642.2711  Ordinário
    'D020402A0A9    642.2711  Gratificação natalina
    'D020402B000    642.272   Ordinário
    'D020402B009    642.272   Gratificação natalina
    'D020402A0A2    642.2712  Substituição de cargo em comissão ou função gratificada

    Public Shared C010204A0A1_123 As New MapeadorClassifPessoal_V2("010204A0A1_123", "642.2711#123_000_010204A0A1")
    Public Shared C010204A0A9_123 As New MapeadorClassifPessoal_V2("010204A0A9_123", "642.2711#123_000_010204A0A9")
    Public Shared C010204B000_123 As New MapeadorClassifPessoal_V2("010204B000_123", "642.272#123_000_010204B000")
    Public Shared C010204B009_123 As New MapeadorClassifPessoal_V2("010204B009_123", "642.272#123_000_010204B009")

    Public Shared C010204A0A2_123 As New MapeadorClassifPessoal_V2("010204A0A2_123", "642.2712#123_000_010204A0A2")

    ''' <summary>
    ''' These repeat the Classif of C010303C0A0_123 to C010303C0B9_123 with 642.381 and 642.382
    ''' accounts. Only the field name distinguishes them.
    ''' </summary>
    Public Shared C010303C0A0_123_2017 As New MapeadorClassifPessoal_V2("010303C0A0_123", "642.381#123_000_010303C0A0")
    Public Shared C010303C0A9_123_2017 As New MapeadorClassifPessoal_V2("010303C0A9_123", "642.381#123_000_010303C0A9")
    Public Shared C010303C0B0_123_2017 As New MapeadorClassifPessoal_V2("010303C0B0_123", "642.382#123_000_010303C0B0")
    Public Shared C010303C0B9_123_2017 As New MapeadorClassifPessoal_V2("010303C0B9_123", "642.382#123_000_010303C0B9")

    Public Shared C010212A0CA_123 As New MapeadorClassifPessoal_V2("010212A0CA_123", "648.21#123_000_010212A0CA")
    Public Shared C010212A0CB_123 As New MapeadorClassifPessoal_V2("010212A0CB_123", "648.22#123_000_010212A0CB")
    Public Shared C010212A0D9_123 As New MapeadorClassifPessoal_V2("010212A0D9_123", "648.21#123_000_010212A0D9")
    Public Shared C010212A0E9_123 As New MapeadorClassifPessoal_V2("010212A0E9_123", "648.22#123_000_010212A0E9")

#End Region
#Region "FF242"

    ''' <summary>
    ''' This is the FF242 region, with 242 in both the key suffix and the ContaPOC.
    ''' </summary>
    Public Shared C0100000000_242 As New MapeadorClassifPessoal_V2("0100000000_242", "")

    ''' <summary>
    ''' The FF242 region has the same 0101 to 0103 and 040802 keys as FF111. It has no 010204 keys,
    ''' no _2017 fields and no 010212 A0C, A0D or A0E keys. A search by a Classif such as
    ''' "010212A0CA_242" finds nothing in this table.
    ''' </summary>
    Public Shared C0101000000_242 As New MapeadorClassifPessoal_V2("0101000000_242", "")
    Public Shared C0101030000_242 As New MapeadorClassifPessoal_V2("0101030000_242", "")

    ''' <summary>
    ''' The 0101 keys of FF242 use the same accounts as the FF111 ones. For example,
    ''' "010103A0B0_242" maps to "642.112#242_000_010103A0B0".
    ''' </summary>
    Public Shared C010103A0A0_242 As New MapeadorClassifPessoal_V2("010103A0A0_242", "642.111#242_000_010103A0A0")
    Public Shared C010103A0A9_242 As New MapeadorClassifPessoal_V2("010103A0A9_242", "642.111#242_000_010103A0A9")
    Public Shared C010103A0B0_242 As New MapeadorClassifPessoal_V2("010103A0B0_242", "642.112#242_000_010103A0B0")
    Public Shared C010103A0B9_242 As New MapeadorClassifPessoal_V2("010103A0B9_242", "642.112#242_000_010103A0B9")
    Public Shared C010104A0A0_242 As New MapeadorClassifPessoal_V2("010104A0A0_242", "642.111#242_000_010104A0A0")
    Public Shared C010104A0A9_242 As New MapeadorClassifPessoal_V2("010104A0A9_242", "642.111#242_000_010104A0A9")
    Public Shared C010104A0B0_242 As New MapeadorClassifPessoal_V2("010104A0B0_242", "642.112#242_000_010104A0B0")
    Public Shared C010104A0B9_242 As New MapeadorClassifPessoal_V2("010104A0B9_242", "642.112#242_000_010104A0B9")

    Public Shared C010105A0A0_242 As New MapeadorClassifPessoal_V2("010105A0A0_242", "642.121#242_000_010105A0A0")
    Public Shared C010105A0A9_242 As New MapeadorClassifPessoal_V2("010105A0A9_242", "642.121#242_000_010105A0A9")
    Public Shared C010105A0B0_242 As New MapeadorClassifPessoal_V2("010105A0B0_242", "642.122#242_000_010105A0B0")
    Public Shared C010105A0B9_242 As New MapeadorClassifPessoal_V2("010105A0B9_242", "642.122#242_000_010105A0B9")

    Public Shared C010106A0A0_242 As New MapeadorClassifPessoal_V2("010106A0A0_242", "642.121#242_000_010106A0A0")
    Public Shared C010106A0A9_242 As New MapeadorClassifPessoal_V2("010106A0A9_242", "642.121#242_000_010106A0A9")
    Public Shared C010106A0B0_242 As New MapeadorClassifPessoal_V2("010106A0B0_242", "642.122#242_000_010106A0B0")
    Public Shared C010106A0B9_242 As New MapeadorClassifPessoal_V2("010106A0B9_242", "642.122#242_000_010106A0B9")

    Public Shared C010108A0A0_242 As New MapeadorClassifPessoal_V2("010108A0A0_242", "642.161#242_000_010108A0A0")
    Public Shared C010108A0A9_242 As New MapeadorClassifPessoal_V2("010108A0A9_242", "642.161#242_000_010108A0A9")
    Public Shared C010108A0B0_242 As New MapeadorClassifPessoal_V2("010108A0B0_242", "642.162#242_000_010108A0B0")
    Public Shared C010108A0B9_242 As New MapeadorClassifPessoal_V2("010108A0B9_242", "642.162#242_000_010108A0B9")
    Public Shared C010109A0A0_242 As New MapeadorClassifPessoal_V2("010109A0A0_242", "642.131#242_000_010109A0A0")
    Public Shared C010109A0A9_242 As New MapeadorClassifPessoal_V2("010109A0A9_242", "642.131#242_000_010109A0A9")
    Public Shared C010109A0B0_242 As New MapeadorClassifPessoal_V2("010109A0B0_242", "642.91#242_000_010109A0B0")
    Public Shared C010109A0B9_242 As New MapeadorClassifPessoal_V2("010109A0B9_242", "642.91#242_000_010109A0B9")

    Public Shared C010112A0A0_242 As New MapeadorClassifPessoal_V2("010112A0A0_242", "642.281#242_000_010112A0A0")
    Public Shared C010112A0A9_242 As New MapeadorClassifPessoal_V2("010112A0A9_242", "642.281#242_000_010112A0A9")

    Public Shared C010113A0A0_242 As New MapeadorClassifPessoal_V2("010113A0A0_242", "642.241#242_000_010113A0A0")
    Public Shared C010113A0A9_242 As New MapeadorClassifPessoal_V2("010113A0A9_242", "642.241#242_000_010113A0A9")
    Public Shared C010113A0B0_242 As New MapeadorClassifPessoal_V2("010113A0B0_242", "642.242#242_000_010113A0B0")
    Public Shared C010113A0B9_242 As New MapeadorClassifPessoal_V2("010113A0B9_242", "642.242#242_000_010113A0B9")

    Public Shared C010114SFA0_242 As New MapeadorClassifPessoal_V2("010114SFA0_242", "642.411#242_000_010114SFA0")
    Public Shared C010114SFA9_242 As New MapeadorClassifPessoal_V2("010114SFA9_242", "642.411#242_000_010114SFA9")
    Public Shared C010114SFB0_242 As New MapeadorClassifPessoal_V2("010114SFB0_242", "642.412#242_000_010114SFB0")
    Public Shared C010114SFB9_242 As New MapeadorClassifPessoal_V2("010114SFB9_242", "642.412#242_000_010114SFB9")
    Public Shared C010114SNA0_242 As New MapeadorClassifPessoal_V2("010114SNA0_242", "642.421#242_000_010114SNA0")
    Public Shared C010114SNA9_242 As New MapeadorClassifPessoal_V2("010114SNA9_242", "642.421#242_000_010114SNA9")
    Public Shared C010114SNB0_242 As New MapeadorClassifPessoal_V2("010114SNB0_242", "642.422#242_000_010114SNB0")
    Public Shared C010114SNB9_242 As New MapeadorClassifPessoal_V2("010114SNB9_242", "642.422#242_000_010114SNB9")

    Public Shared C0102000000_242 As New MapeadorClassifPessoal_V2("0102000000_242", "")


    Public Shared C010202A000_242 As New MapeadorClassifPessoal_V2("010202A000_242", "642.211#242_000_010202A000")
    Public Shared C010202A009_242 As New MapeadorClassifPessoal_V2("010202A009_242", "642.211#242_000_010202A009")
    Public Shared C010202B000_242 As New MapeadorClassifPessoal_V2("010202B000_242", "642.212#242_000_010202B000")
    Public Shared C010202B009_242 As New MapeadorClassifPessoal_V2("010202B009_242", "642.212#242_000_010202B009")
    Public Shared C010205B000_242 As New MapeadorClassifPessoal_V2("010205B000_242", "642.23#242_000_010205B000")
    Public Shared C010205B009_242 As New MapeadorClassifPessoal_V2("010205B009_242", "642.23#242_000_010205B009")
    Public Shared C010210B000_242 As New MapeadorClassifPessoal_V2("010210B000_242", "642.22#242_000_010210B000")
    Public Shared C010210B009_242 As New MapeadorClassifPessoal_V2("010210B009_242", "642.22#242_000_010210B009")
    ''' <summary>
    ''' With no _2017 fields in FF242, each 010212 Classif in this region appears in exactly one
    ''' field. A search by Classif here has only one candidate, unlike in FF111, FF123 and FF243.
    ''' </summary>
    Public Shared C010212A0A0_242 As New MapeadorClassifPessoal_V2("010212A0A0_242", "642.991#242_000_010212A0A0")
    Public Shared C010212A0A9_242 As New MapeadorClassifPessoal_V2("010212A0A9_242", "642.991#242_000_010212A0A9")
    Public Shared C010212A0B0_242 As New MapeadorClassifPessoal_V2("010212A0B0_242", "642.992#242_000_010212A0B0")
    Public Shared C010212A0B9_242 As New MapeadorClassifPessoal_V2("010212A0B9_242", "642.992#242_000_010212A0B9")
    Public Shared C010212B0A0_242 As New MapeadorClassifPessoal_V2("010212B0A0_242", "642.991#242_000_010212B0A0")
    Public Shared C010212B0A9_242 As New MapeadorClassifPessoal_V2("010212B0A9_242", "642.991#242_000_010212B0A9")
    Public Shared C010212B0B0_242 As New MapeadorClassifPessoal_V2("010212B0B0_242", "642.992#242_000_010212B0B0")
    Public Shared C010212B0B9_242 As New MapeadorClassifPessoal_V2("010212B0B9_242", "642.992#242_000_010212B0B9")
    Public Shared C010214A0A1_242 As New MapeadorClassifPessoal_V2("010214A0A1_242", "642.991#242_000_010214A0A1")
    Public Shared C010214A0A9_242 As New MapeadorClassifPessoal_V2("010214A0A9_242", "642.991#242_000_010214A0A9")
    Public Shared C010214A0A2_242 As New MapeadorClassifPessoal_V2("010214A0A2_242", "642.991#242_000_010214A0A2")
    Public Shared C010214A000_242 As New MapeadorClassifPessoal_V2("010214A000_242", "642.991#242_000_010214A000")
    Public Shared C010214A009_242 As New MapeadorClassifPessoal_V2("010214A009_242", "642.991#242_000_010214A009")
    Public Shared C010214B000_242 As New MapeadorClassifPessoal_V2("010214B000_242", "642.992#242_000_010214B000")
    Public Shared C010214B009_242 As New MapeadorClassifPessoal_V2("010214B009_242", "642.992#242_000_010214B009")


    Public Shared C0103000000_242 As New MapeadorClassifPessoal_V2("0103000000_242", "")

    ''' <summary>
    ''' The 0103 keys of FF242 follow FF111 through 010309, including the odd 010305 pairings and
    ''' the 643.9 group level below.
    ''' </summary>
    Public Shared C010301A0A0_242 As New MapeadorClassifPessoal_V2("010301A0A0_242", "645.11#242_000_010301A0A0")
    Public Shared C010301A0A9_242 As New MapeadorClassifPessoal_V2("010301A0A9_242", "645.11#242_000_010301A0A9")
    Public Shared C010301A0B0_242 As New MapeadorClassifPessoal_V2("010301A0B0_242", "645.12#242_000_010301A0B0")
    Public Shared C010301A0B9_242 As New MapeadorClassifPessoal_V2("010301A0B9_242", "645.12#242_000_010301A0B9")
    Public Shared C010303A000_242 As New MapeadorClassifPessoal_V2("010303A000_242", "642.311#242_000_010303A000")
    Public Shared C010303A009_242 As New MapeadorClassifPessoal_V2("010303A009_242", "642.311#242_000_010303A009")
    Public Shared C010303B000_242 As New MapeadorClassifPessoal_V2("010303B000_242", "642.312#242_000_010303B000")
    Public Shared C010303B009_242 As New MapeadorClassifPessoal_V2("010303B009_242", "642.312#242_000_010303B009")
    Public Shared C010303C000_242 As New MapeadorClassifPessoal_V2("010303C000_242", "642.331#242_000_010303C000")
    Public Shared C010303C009_242 As New MapeadorClassifPessoal_V2("010303C009_242", "642.331#242_000_010303C009")
    Public Shared C010303C0A0_242 As New MapeadorClassifPessoal_V2("010303C0A0_242", "642.331#242_000_010303C0A0")
    Public Shared C010303C0A9_242 As New MapeadorClassifPessoal_V2("010303C0A9_242", "642.331#242_000_010303C0A9")
    Public Shared C010303C0B0_242 As New MapeadorClassifPessoal_V2("010303C0B0_242", "642.332#242_000_010303C0B0")
    Public Shared C010303C0B9_242 As New MapeadorClassifPessoal_V2("010303C0B9_242", "642.332#242_000_010303C0B9")
    Public Shared C010304A000_242 As New MapeadorClassifPessoal_V2("010304A000_242", "642.321#242_000_010304A000")
    Public Shared C010304A009_242 As New MapeadorClassifPessoal_V2("010304A009_242", "642.321#242_000_010304A009")
    Public Shared C010304B000_242 As New MapeadorClassifPessoal_V2("010304B000_242", "642.322#242_000_010304B000")
    Public Shared C010304B009_242 As New MapeadorClassifPessoal_V2("010304B009_242", "642.322#242_000_010304B009")
    Public Shared C010305A0AA_242 As New MapeadorClassifPessoal_V2("010305A0AA_242", "645.21#242_000_010305A0AA")
    Public Shared C010305A0A9_242 As New MapeadorClassifPessoal_V2("010305A0A9_242", "645.21#242_000_010305A0A9")
    Public Shared C010305A0AB_242 As New MapeadorClassifPessoal_V2("010305A0AB_242", "645.22#242_000_010305A0AB")
    Public Shared C010305A0F9_242 As New MapeadorClassifPessoal_V2("010305A0F9_242", "645.22#242_000_010305A0F9")
    Public Shared C010305A0BA_242 As New MapeadorClassifPessoal_V2("010305A0BA_242", "645.31#242_000_010305A0BA")
    Public Shared C010305A0D9_242 As New MapeadorClassifPessoal_V2("010305A0D9_242", "645.31#242_000_010305A0D9")
    Public Shared C010305A0BB_242 As New MapeadorClassifPessoal_V2("010305A0BB_242", "645.32#242_000_010305A0BB")
    Public Shared C010305A0E9_242 As New MapeadorClassifPessoal_V2("010305A0E9_242", "645.32#242_000_010305A0E9")

    ''' <summary>
    ''' The group level 0103080000 carries 643.9 here as well, shared with its 0009 pair.
    ''' </summary>
    Public Shared C0103080000_242 As New MapeadorClassifPessoal_V2("0103080000_242", "643.9#242_000_0103080000")
    Public Shared C0103080009_242 As New MapeadorClassifPessoal_V2("0103080009_242", "643.9#242_000_0103080009")
    Public Shared C010308A000_242 As New MapeadorClassifPessoal_V2("010308A000_242", "643.1#242_000_010308A000")
    Public Shared C010308A009_242 As New MapeadorClassifPessoal_V2("010308A009_242", "643.1#242_000_010308A009")
    Public Shared C010308B000_242 As New MapeadorClassifPessoal_V2("010308B000_242", "643.2#242_000_010308B000")
    Public Shared C010308B009_242 As New MapeadorClassifPessoal_V2("010308B009_242", "643.2#242_000_010308B009")
    Public Shared C010309B000_242 As New MapeadorClassifPessoal_V2("010309B000_242", "648.2#242_000_010309B000")
    Public Shared C010309B009_242 As New MapeadorClassifPessoal_V2("010309B009_242", "648.2#242_000_010309B009")
    Public Shared C010310P0A0_242 As New MapeadorClassifPessoal_V2("010310P0A0_242", "642.341#242_000_010310P0A0")
    Public Shared C010310P0A9_242 As New MapeadorClassifPessoal_V2("010310P0A9_242", "642.341#242_000_010310P0A9")
    Public Shared C010310P0B0_242 As New MapeadorClassifPessoal_V2("010310P0B0_242", "642.342#242_000_010310P0B0")
    Public Shared C010310P0B9_242 As New MapeadorClassifPessoal_V2("010310P0B9_242", "642.342#242_000_010310P0B9")
    Public Shared C010310D0A0_242 As New MapeadorClassifPessoal_V2("010310D0A0_242", "642.991#242_000_010310D0A0")
    Public Shared C010310D0A9_242 As New MapeadorClassifPessoal_V2("010310D0A9_242", "642.991#242_000_010310D0A9")
    Public Shared C010310D0B0_242 As New MapeadorClassifPessoal_V2("010310D0B0_242", "642.992#242_000_010310D0B0")
    Public Shared C010310D0B9_242 As New MapeadorClassifPessoal_V2("010310D0B9_242", "642.992#242_000_010310D0B9")
    Public Shared C010310ACA0_242 As New MapeadorClassifPessoal_V2("010310ACA0_242", "646.1#242_000_010310ACA0")
    Public Shared C010310ACA9_242 As New MapeadorClassifPessoal_V2("010310ACA9_242", "646.1#242_000_010310ACA9")
    Public Shared C010310ACB0_242 As New MapeadorClassifPessoal_V2("010310ACB0_242", "646.2#242_000_010310ACB0")
    Public Shared C010310ACB9_242 As New MapeadorClassifPessoal_V2("010310ACB9_242", "646.2#242_000_010310ACB9")
    Public Shared C010310SDA0_242 As New MapeadorClassifPessoal_V2("010310SDA0_242", "642.351#242_000_010310SDA0")
    Public Shared C010310SDA9_242 As New MapeadorClassifPessoal_V2("010310SDA9_242", "642.351#242_000_010310SDA9")
    ''' <summary>
    ''' In FF242 the SDB0 and SDB9 keys go to 642.351, the same account as the SDA pair above. FF111
    ''' and FF123 send them to 642.352, so the four SD keys of this region all post to one account.
    ''' </summary>
    Public Shared C010310SDB0_242 As New MapeadorClassifPessoal_V2("010310SDB0_242", "642.351#242_000_010310SDB0")
    Public Shared C010310SDB9_242 As New MapeadorClassifPessoal_V2("010310SDB9_242", "642.351#242_000_010310SDB9")

    Public Shared C040802B0B0_242 As New MapeadorClassifPessoal_V2("040802B0B0_242", "642.91#242_000_040802B0B0")
    Public Shared C040802B0B9_242 As New MapeadorClassifPessoal_V2("040802B0B9_242", "642.91#242_000_040802B0B9")

#End Region
#Region "FF243"

    ''' <summary>
    ''' This is the FF243 region, with 243 in both the key suffix and the ContaPOC.
    ''' </summary>
    Public Shared C0100000000_243 As New MapeadorClassifPessoal_V2("0100000000_243", "")

    ''' <summary>
    ''' FF243 has the same keys as FF111, including the 010204, _2017 and A0C/A0D/A0E fields. Its
    ''' SDB accounts follow FF242 instead of FF111.
    ''' </summary>
    Public Shared C0101000000_243 As New MapeadorClassifPessoal_V2("0101000000_243", "")
    Public Shared C0101030000_243 As New MapeadorClassifPessoal_V2("0101030000_243", "")

    ''' <summary>
    ''' The 0101 keys of FF243 repeat the FF111 accounts with 243 in the suffix, such as
    ''' "010103A0A0_243" paired with "642.111#243_000_010103A0A0".
    ''' </summary>
    Public Shared C010103A0A0_243 As New MapeadorClassifPessoal_V2("010103A0A0_243", "642.111#243_000_010103A0A0")
    Public Shared C010103A0A9_243 As New MapeadorClassifPessoal_V2("010103A0A9_243", "642.111#243_000_010103A0A9")
    Public Shared C010103A0B0_243 As New MapeadorClassifPessoal_V2("010103A0B0_243", "642.112#243_000_010103A0B0")
    Public Shared C010103A0B9_243 As New MapeadorClassifPessoal_V2("010103A0B9_243", "642.112#243_000_010103A0B9")
    Public Shared C010104A0A0_243 As New MapeadorClassifPessoal_V2("010104A0A0_243", "642.111#243_000_010104A0A0")
    Public Shared C010104A0A9_243 As New MapeadorClassifPessoal_V2("010104A0A9_243", "642.111#243_000_010104A0A9")
    Public Shared C010104A0B0_243 As New MapeadorClassifPessoal_V2("010104A0B0_243", "642.112#243_000_010104A0B0")
    Public Shared C010104A0B9_243 As New MapeadorClassifPessoal_V2("010104A0B9_243", "642.112#243_000_010104A0B9")

    Public Shared C010105A0A0_243 As New MapeadorClassifPessoal_V2("010105A0A0_243", "642.121#243_000_010105A0A0")
    Public Shared C010105A0A9_243 As New MapeadorClassifPessoal_V2("010105A0A9_243", "642.121#243_000_010105A0A9")
    Public Shared C010105A0B0_243 As New MapeadorClassifPessoal_V2("010105A0B0_243", "642.122#243_000_010105A0B0")
    Public Shared C010105A0B9_243 As New MapeadorClassifPessoal_V2("010105A0B9_243", "642.122#243_000_010105A0B9")
    Public Shared C010106A0A0_243 As New MapeadorClassifPessoal_V2("010106A0A0_243", "642.121#243_000_010106A0A0")
    Public Shared C010106A0A9_243 As New MapeadorClassifPessoal_V2("010106A0A9_243", "642.121#243_000_010106A0A9")
    Public Shared C010106A0B0_243 As New MapeadorClassifPessoal_V2("010106A0B0_243", "642.122#243_000_010106A0B0")
    Public Shared C010106A0B9_243 As New MapeadorClassifPessoal_V2("010106A0B9_243", "642.122#243_000_010106A0B9")
    Public Shared C010108A0A0_243 As New MapeadorClassifPessoal_V2("010108A0A0_243", "642.161#243_000_010108A0A0")
    Public Shared C010108A0A9_243 As New MapeadorClassifPessoal_V2("010108A0A9_243", "642.161#243_000_010108A0A9")
    Public Shared C010108A0B0_243 As New MapeadorClassifPessoal_V2("010108A0B0_243", "642.162#243_000_010108A0B0")
    Public Shared C010108A0B9_243 As New MapeadorClassifPessoal_V2("010108A0B9_243", "642.162#243_000_010108A0B9")
    Public Shared C010109A0A0_243 As New MapeadorClassifPessoal_V2("010109A0A0_243", "642.131#243_000_010109A0A0")
    Public Shared C010109A0A9_243 As New MapeadorClassifPessoal_V2("010109A0A9_243", "642.131#243_000_010109A0A9")
    Public Shared C010109A0B0_243 As New MapeadorClassifPessoal_V2("010109A0B0_243", "642.91#243_000_010109A0B0")
    Public Shared C010109A0B9_243 As New MapeadorClassifPessoal_V2("010109A0B9_243", "642.91#243_000_010109A0B9")
    Public Shared C010112A0A0_243 As New MapeadorClassifPessoal_V2("010112A0A0_243", "642.281#243_000_010112A0A0")
    Public Shared C010112A0A9_243 As New MapeadorClassifPessoal_V2("010112A0A9_243", "642.281#243_000_010112A0A9")

    Public Shared C010113A0A0_243 As New MapeadorClassifPessoal_V2("010113A0A0_243", "642.241#243_000_010113A0A0")
    Public Shared C010113A0A9_243 As New MapeadorClassifPessoal_V2("010113A0A9_243", "642.241#243_000_010113A0A9")
    Public Shared C010113A0B0_243 As New MapeadorClassifPessoal_V2("010113A0B0_243", "642.242#243_000_010113A0B0")
    Public Shared C010113A0B9_243 As New MapeadorClassifPessoal_V2("010113A0B9_243", "642.242#243_000_010113A0B9")

    Public Shared C010114SFA0_243 As New MapeadorClassifPessoal_V2("010114SFA0_243", "642.411#243_000_010114SFA0")
    Public Shared C010114SFA9_243 As New MapeadorClassifPessoal_V2("010114SFA9_243", "642.411#243_000_010114SFA9")
    Public Shared C010114SFB0_243 As New MapeadorClassifPessoal_V2("010114SFB0_243", "642.412#243_000_010114SFB0")
    Public Shared C010114SFB9_243 As New MapeadorClassifPessoal_V2("010114SFB9_243", "642.412#243_000_010114SFB9")
    Public Shared C010114SNA0_243 As New MapeadorClassifPessoal_V2("010114SNA0_243", "642.421#243_000_010114SNA0")
    Public Shared C010114SNA9_243 As New MapeadorClassifPessoal_V2("010114SNA9_243", "642.421#243_000_010114SNA9")
    Public Shared C010114SNB0_243 As New MapeadorClassifPessoal_V2("010114SNB0_243", "642.422#243_000_010114SNB0")
    Public Shared C010114SNB9_243 As New MapeadorClassifPessoal_V2("010114SNB9_243", "642.422#243_000_010114SNB9")

    Public Shared C0102000000_243 As New MapeadorClassifPessoal_V2("0102000000_243", "")

    Public Shared C010202A000_243 As New MapeadorClassifPessoal_V2("010202A000_243", "642.211#243_000_010202A000")
    Public Shared C010202A009_243 As New MapeadorClassifPessoal_V2("010202A009_243", "642.211#243_000_010202A009")
    Public Shared C010202B000_243 As New MapeadorClassifPessoal_V2("010202B000_243", "642.212#243_000_010202B000")
    Public Shared C010202B009_243 As New MapeadorClassifPessoal_V2("010202B009_243", "642.212#243_000_010202B009")
    Public Shared C010205B000_243 As New MapeadorClassifPessoal_V2("010205B000_243", "642.23#243_000_010205B000")
    Public Shared C010205B009_243 As New MapeadorClassifPessoal_V2("010205B009_243", "642.23#243_000_010205B009")
    Public Shared C010210B000_243 As New MapeadorClassifPessoal_V2("010210B000_243", "642.22#243_000_010210B000")
    Public Shared C010210B009_243 As New MapeadorClassifPessoal_V2("010210B009_243", "642.22#243_000_010210B009")
    ''' <summary>
    ''' FF243 again declares both the 642.991/642.992 versions and the 648 versions of these four
    ''' 010212 keys, as FF111 and FF123 do.
    ''' </summary>
    Public Shared C010212A0A0_243 As New MapeadorClassifPessoal_V2("010212A0A0_243", "642.991#243_000_010212A0A0")
    Public Shared C010212A0A9_243 As New MapeadorClassifPessoal_V2("010212A0A9_243", "642.991#243_000_010212A0A9")
    Public Shared C010212A0B0_243 As New MapeadorClassifPessoal_V2("010212A0B0_243", "642.992#243_000_010212A0B0")
    Public Shared C010212A0B9_243 As New MapeadorClassifPessoal_V2("010212A0B9_243", "642.992#243_000_010212A0B9")
    ''' <summary>
    ''' These repeat the Classif of C010212A0A0_243 to C010212A0B9_243 with 648.11 and 648.12
    ''' accounts, so Classif alone does not identify one mapping.
    ''' </summary>
    Public Shared C010212A0A0_243_2017 As New MapeadorClassifPessoal_V2("010212A0A0_243", "648.11#243_000_010212A0A0")
    Public Shared C010212A0A9_243_2017 As New MapeadorClassifPessoal_V2("010212A0A9_243", "648.11#243_000_010212A0A9")
    Public Shared C010212A0B0_243_2017 As New MapeadorClassifPessoal_V2("010212A0B0_243", "648.12#243_000_010212A0B0")
    Public Shared C010212A0B9_243_2017 As New MapeadorClassifPessoal_V2("010212A0B9_243", "648.12#243_000_010212A0B9")

    Public Shared C010212B0A0_243 As New MapeadorClassifPessoal_V2("010212B0A0_243", "642.991#243_000_010212B0A0")
    Public Shared C010212B0A9_243 As New MapeadorClassifPessoal_V2("010212B0A9_243", "642.991#243_000_010212B0A9")
    Public Shared C010212B0B0_243 As New MapeadorClassifPessoal_V2("010212B0B0_243", "642.992#243_000_010212B0B0")
    Public Shared C010212B0B9_243 As New MapeadorClassifPessoal_V2("010212B0B9_243", "642.992#243_000_010212B0B9")

    Public Shared C010214A0A1_243 As New MapeadorClassifPessoal_V2("010214A0A1_243", "642.991#243_000_010214A0A1")
    Public Shared C010214A0A9_243 As New MapeadorClassifPessoal_V2("010214A0A9_243", "642.991#243_000_010214A0A9")
    Public Shared C010214A0A2_243 As New MapeadorClassifPessoal_V2("010214A0A2_243", "642.991#243_000_010214A0A2")
    Public Shared C010214A000_243 As New MapeadorClassifPessoal_V2("010214A000_243", "642.991#243_000_010214A000")
    Public Shared C010214A009_243 As New MapeadorClassifPessoal_V2("010214A009_243", "642.991#243_000_010214A009")
    Public Shared C010214B000_243 As New MapeadorClassifPessoal_V2("010214B000_243", "642.992#243_000_010214B000")
    Public Shared C010214B009_243 As New MapeadorClassifPessoal_V2("010214B009_243", "642.992#243_000_010214B009")

    Public Shared C0103000000_243 As New MapeadorClassifPessoal_V2("0103000000_243", "")

    Public Shared C010301A0A0_243 As New MapeadorClassifPessoal_V2("010301A0A0_243", "645.11#243_000_010301A0A0")
    Public Shared C010301A0A9_243 As New MapeadorClassifPessoal_V2("010301A0A9_243", "645.11#243_000_010301A0A9")
    Public Shared C010301A0B0_243 As New MapeadorClassifPessoal_V2("010301A0B0_243", "645.12#243_000_010301A0B0")
    Public Shared C010301A0B9_243 As New MapeadorClassifPessoal_V2("010301A0B9_243", "645.12#243_000_010301A0B9")
    Public Shared C010303A000_243 As New MapeadorClassifPessoal_V2("010303A000_243", "642.311#243_000_010303A000")
    Public Shared C010303A009_243 As New MapeadorClassifPessoal_V2("010303A009_243", "642.311#243_000_010303A009")
    Public Shared C010303B000_243 As New MapeadorClassifPessoal_V2("010303B000_243", "642.312#243_000_010303B000")
    Public Shared C010303B009_243 As New MapeadorClassifPessoal_V2("010303B009_243", "642.312#243_000_010303B009")
    Public Shared C010303C000_243 As New MapeadorClassifPessoal_V2("010303C000_243", "642.331#243_000_010303C000")
    Public Shared C010303C009_243 As New MapeadorClassifPessoal_V2("010303C009_243", "642.331#243_000_010303C009")
    Public Shared C010303C0A0_243 As New MapeadorClassifPessoal_V2("010303C0A0_243", "642.331#243_000_010303C0A0")
    Public Shared C010303C0A9_243 As New MapeadorClassifPessoal_V2("010303C0A9_243", "642.331#243_000_010303C0A9")
    Public Shared C010303C0B0_243 As New MapeadorClassifPessoal_V2("010303C0B0_243", "642.332#243_000_010303C0B0")
    Public Shared C010303C0B9_243 As New MapeadorClassifPessoal_V2("010303C0B9_243", "642.332#243_000_010303C0B9")
    Public Shared C010304A000_243 As New MapeadorClassifPessoal_V2("010304A000_243", "642.321#243_000_010304A000")
    Public Shared C010304A009_243 As New MapeadorClassifPessoal_V2("010304A009_243", "642.321#243_000_010304A009")
    Public Shared C010304B000_243 As New MapeadorClassifPessoal_V2("010304B000_243", "642.322#243_000_010304B000")
    Public Shared C010304B009_243 As New MapeadorClassifPessoal_V2("010304B009_243", "642.322#243_000_010304B009")
    Public Shared C010305A0AA_243 As New MapeadorClassifPessoal_V2("010305A0AA_243", "645.21#243_000_010305A0AA")
    Public Shared C010305A0A9_243 As New MapeadorClassifPessoal_V2("010305A0A9_243", "645.21#243_000_010305A0A9")
    Public Shared C010305A0AB_243 As New MapeadorClassifPessoal_V2("010305A0AB_243", "645.22#243_000_010305A0AB")
    Public Shared C010305A0F9_243 As New MapeadorClassifPessoal_V2("010305A0F9_243", "645.22#243_000_010305A0F9")
    Public Shared C010305A0BA_243 As New MapeadorClassifPessoal_V2("010305A0BA_243", "645.31#243_000_010305A0BA")
    Public Shared C010305A0D9_243 As New MapeadorClassifPessoal_V2("010305A0D9_243", "645.31#243_000_010305A0D9")
    Public Shared C010305A0BB_243 As New MapeadorClassifPessoal_V2("010305A0BB_243", "645.32#243_000_010305A0BB")
    Public Shared C010305A0E9_243 As New MapeadorClassifPessoal_V2("010305A0E9_243", "645.32#243_000_010305A0E9")

    Public Shared C0103080000_243 As New MapeadorClassifPessoal_V2("0103080000_243", "643.9#243_000_0103080000")
    Public Shared C0103080009_243 As New MapeadorClassifPessoal_V2("0103080009_243", "643.9#243_000_0103080009")
    Public Shared C010308A000_243 As New MapeadorClassifPessoal_V2("010308A000_243", "643.1#243_000_010308A000")
    Public Shared C010308A009_243 As New MapeadorClassifPessoal_V2("010308A009_243", "643.1#243_000_010308A009")
    Public Shared C010308B000_243 As New MapeadorClassifPessoal_V2("010308B000_243", "643.2#243_000_010308B000")
    Public Shared C010308B009_243 As New MapeadorClassifPessoal_V2("010308B009_243", "643.2#243_000_010308B009")
    Public Shared C010309B000_243 As New MapeadorClassifPessoal_V2("010309B000_243", "648.2#243_000_010309B000")
    Public Shared C010309B009_243 As New MapeadorClassifPessoal_V2("010309B009_243", "648.2#243_000_010309B009")
    Public Shared C010310P0A0_243 As New MapeadorClassifPessoal_V2("010310P0A0_243", "642.341#243_000_010310P0A0")
    Public Shared C010310P0A9_243 As New MapeadorClassifPessoal_V2("010310P0A9_243", "642.341#243_000_010310P0A9")
    Public Shared C010310P0B0_243 As New MapeadorClassifPessoal_V2("010310P0B0_243", "642.342#243_000_010310P0B0")
    Public Shared C010310P0B9_243 As New MapeadorClassifPessoal_V2("010310P0B9_243", "642.342#243_000_010310P0B9")
    Public Shared C010310D0A0_243 As New MapeadorClassifPessoal_V2("010310D0A0_243", "642.991#243_000_010310D0A0")
    Public Shared C010310D0A9_243 As New MapeadorClassifPessoal_V2("010310D0A9_243", "642.991#243_000_010310D0A9")
    Public Shared C010310D0B0_243 As New MapeadorClassifPessoal_V2("010310D0B0_243", "642.992#243_000_010310D0B0")
    Public Shared C010310D0B9_243 As New MapeadorClassifPessoal_V2("010310D0B9_243", "642.992#243_000_010310D0B9")
    Public Shared C010310ACA0_243 As New MapeadorClassifPessoal_V2("010310ACA0_243", "646.1#243_000_010310ACA0")
    Public Shared C010310ACA9_243 As New MapeadorClassifPessoal_V2("010310ACA9_243", "646.1#243_000_010310ACA9")
    Public Shared C010310ACB0_243 As New MapeadorClassifPessoal_V2("010310ACB0_243", "646.2#243_000_010310ACB0")
    Public Shared C010310ACB9_243 As New MapeadorClassifPessoal_V2("010310ACB9_243", "646.2#243_000_010310ACB9")
    Public Shared C010310SDA0_243 As New MapeadorClassifPessoal_V2("010310SDA0_243", "642.351#243_000_010310SDA0")
    Public Shared C010310SDA9_243 As New MapeadorClassifPessoal_V2("010310SDA9_243", "642.351#243_000_010310SDA9")
    ''' <summary>
    ''' The SDB keys sit on 642.351 in FF243, as in FF242. A search by account code "642.351" here
    ''' returns all four SD keys.
    ''' </summary>
    Public Shared C010310SDB0_243 As New MapeadorClassifPessoal_V2("010310SDB0_243", "642.351#243_000_010310SDB0")
    Public Shared C010310SDB9_243 As New MapeadorClassifPessoal_V2("010310SDB9_243", "642.351#243_000_010310SDB9")

    Public Shared C040802B0B0_243 As New MapeadorClassifPessoal_V2("040802B0B0_243", "642.91#243_000_040802B0B0")
    Public Shared C040802B0B9_243 As New MapeadorClassifPessoal_V2("040802B0B9_243", "642.91#243_000_040802B0B9")

    'D020402A0A1    642.2711  Ordinário
    'D020402A0A9    642.2711  Gratificação natalina
    'D020402B000    642.272   Ordinário
    'D020402B009    642.272   Gratificação natalina
    'D020402A0A2    642.2712  Substituição de cargo em comissão ou função gratificada
    Public Shared C010204A0A1_243 As New MapeadorClassifPessoal_V2("010204A0A1_243", "642.2711#243_000_010204A0A1")
    Public Shared C010204A0A9_243 As New MapeadorClassifPessoal_V2("010204A0A9_243", "642.2711#243_000_010204A0A9")
    Public Shared C010204B000_243 As New MapeadorClassifPessoal_V2("010204B000_243", "642.272#243_000_010204B000")
    Public Shared C010204B009_243 As New MapeadorClassifPessoal_V2("010204B009_243", "642.272#243_000_010204B009")

    Public Shared C010204A0A2_243 As New MapeadorClassifPessoal_V2("010204A0A2_243", "642.2712#243_000_010204A0A2")

    ''' <summary>
    ''' These repeat the Classif of C010303C0A0_243 to C010303C0B9_243 with 642.381 and 642.382
    ''' accounts. Only the field name distinguishes them.
    ''' </summary>
    Public Shared C010303C0A0_243_2017 As New MapeadorClassifPessoal_V2("010303C0A0_243", "642.381#243_000_010303C0A0")
    Public Shared C010303C0A9_243_2017 As New MapeadorClassifPessoal_V2("010303C0A9_243", "642.381#243_000_010303C0A9")
    Public Shared C010303C0B0_243_2017 As New MapeadorClassifPessoal_V2("010303C0B0_243", "642.382#243_000_010303C0B0")
    Public Shared C010303C0B9_243_2017 As New MapeadorClassifPessoal_V2("010303C0B9_243", "642.382#243_000_010303C0B9")

    Public Shared C010212A0CA_243 As New MapeadorClassifPessoal_V2("010212A0CA_243", "648.21#243_000_010212A0CA")
    Public Shared C010212A0CB_243 As New MapeadorClassifPessoal_V2("010212A0CB_243", "648.22#243_000_010212A0CB")
    Public Shared C010212A0D9_243 As New MapeadorClassifPessoal_V2("010212A0D9_243", "648.21#243_000_010212A0D9")
    Public Shared C010212A0E9_243 As New MapeadorClassifPessoal_V2("010212A0E9_243", "648.22#243_000_010212A0E9")

#End Region

    ''' <summary>
    ''' Shared fields are initialized in declaration order, so this array must stay below every
    ''' field it lists. If it were moved above them, those slots would hold Nothing. ReadOnly stops
    ''' the array itself from being replaced. It does not stop its elements from being swapped or
    ''' the listed instances' properties from being changed.
    ''' </summary>
    Public Shared ReadOnly Todos As MapeadorClassifPessoal_V2() = {
        C0100000000_111, C0101000000_111, C0101030000_111, C010103A0A0_111, C010103A0A9_111, C010103A0B0_111, C010103A0B9_111,
        C010104A0A0_111, C010104A0A9_111, C010104A0B0_111, C010104A0B9_111, C010105A0A0_111, C010105A0A9_111, C010105A0B0_111, C010105A0B9_111,
        C010106A0A0_111, C010106A0A9_111, C010106A0B0_111, C010106A0B9_111, C010108A0A0_111, C010108A0A9_111, C010108A0B0_111, C010108A0B9_111,
        C010109A0A0_111, C010109A0A9_111, C010109A0B0_111, C010109A0B9_111, C010112A0A0_111, C010112A0A9_111,
        C010113A0A0_111, C010113A0A9_111, C010113A0B0_111, C010113A0B9_111,
        C010114SFA0_111, C010114SFA9_111, C010114SFB0_111, C010114SFB9_111, C010114SNA0_111, C010114SNA9_111, C010114SNB0_111, C010114SNB9_111,
        C0102000000_111, C010202A000_111, C010202A009_111, C010202B000_111, C010202B009_111, C010205B000_111, C010205B009_111, C010210B000_111, C010210B009_111,
        C010212A0A0_111, C010212A0A9_111, C010212A0B0_111, C010212A0B9_111, C010212B0A0_111, C010212B0A9_111, C010212B0B0_111, C010212B0B9_111,
        C010214A0A1_111, C010214A0A9_111, C010214A0A2_111, C010214A000_111, C010214A009_111, C010214B000_111, C010214B009_111,
        C0103000000_111, C010301A0A0_111, C010301A0A9_111, C010301A0B0_111, C010301A0B9_111, C010303A000_111, C010303A009_111, C010303B000_111, C010303B009_111,
        C010303C000_111, C010303C009_111, C010304A000_111, C010304A009_111, C010304B000_111, C010304B009_111,
        C010305A0AA_111, C010305A0A9_111, C010305A0AB_111, C010305A0F9_111, C010305A0BA_111, C010305A0D9_111, C010305A0BB_111, C010305A0E9_111,
        C0103080000_111, C0103080009_111, C010308A000_111, C010308A009_111, C010308B000_111, C010308B009_111, C010309B000_111, C010309B009_111,
        C010310P0A0_111, C010310P0A9_111, C010310P0B0_111, C010310P0B9_111, C010310D0A0_111, C010310D0A9_111, C010310D0B0_111, C010310D0B9_111,
        C010310ACA0_111, C010310ACA9_111, C010310ACB0_111, C010310ACB9_111, C010310SDA0_111, C010310SDA9_111, C010310SDB0_111, C010310SDB9_111,
        C040802B0B0_111, C040802B0B9_111, C010303C0A0_111, C010303C0A9_111, C010303C0B0_111, C010303C0B9_111, C010212A0D9_111, C010212A0E9_111,
        C0100000000_123, C0101000000_123, C0101030000_123, C010103A0A0_123, C010103A0A9_123, C010103A0B0_123, C010103A0B9_123,
        C010104A0A0_123, C010104A0A9_123, C010104A0B0_123, C010104A0B9_123, C010105A0A0_123, C010105A0A9_123, C010105A0B0_123, C010105A0B9_123,
        C010106A0A0_123, C010106A0A9_123, C010106A0B0_123, C010106A0B9_123, C010108A0A0_123, C010108A0A9_123, C010108A0B0_123, C010108A0B9_123,
        C010109A0A0_123, C010109A0A9_123, C010109A0B0_123, C010109A0B9_123, C010112A0A0_123, C010112A0A9_123,
        C010113A0A0_123, C010113A0A9_123, C010113A0B0_123, C010113A0B9_123,
        C010114SFA0_123, C010114SFA9_123, C010114SFB0_123, C010114SFB9_123, C010114SNA0_123, C010114SNA9_123, C010114SNB0_123, C010114SNB9_123,
        C0102000000_123, C010202A000_123, C010202A009_123, C010202B000_123, C010202B009_123, C010205B000_123, C010205B009_123, C010210B000_123, C010210B009_123,
        C010212A0A0_123, C010212A0A9_123, C010212A0B0_123, C010212A0B9_123, C010212B0A0_123, C010212B0A9_123, C010212B0B0_123, C010212B0B9_123,
        C010214A0A1_123, C010214A0A9_123, C010214A0A2_123, C010214A000_123, C010214A009_123, C010214B000_123, C010214B009_123,
        C0103000000_123, C010301A0A0_123, C010301A0A9_123, C010301A0B0_123, C010301A0B9_123, C010303A000_123, C010303A009_123, C010303B000_123, C010303B009_123,
        C010303C000_123, C010303C009_123, C010304A000_123, C010304A009_123, C010304B000_123, C010304B009_123,
        C010305A0AA_123, C010305A0A9_123, C010305A0AB_123, C010305A0F9_123, C010305A0BA_123, C010305A0D9_123, C010305A0BB_123, C010305A0E9_123,
        C0103080000_123, C0103080009_123, C010308A000_123, C010308A009_123, C010308B000_123, C010308B009_123, C010309B000_123, C010309B009_123,
        C010310P0A0_123, C010310P0A9_123, C010310P0B0_123, C010310P0B9_123, C010310D0A0_123, C010310D0A9_123, C010310D0B0_123, C010310D0B9_123,
        C010310ACA0_123, C010310ACA9_123, C010310ACB0_123, C010310ACB9_123, C010310SDA0_123, C010310SDA9_123, C010310SDB0_123, C010310SDB9_123,
        C040802B0B0_123, C040802B0B9_123, C010303C0A0_123, C010303C0A9_123, C010303C0B0_123, C010303C0B9_123, C010212A0D9_123, C010212A0E9_123,
        C0100000000_242, C0101000000_242, C0101030000_242, C010103A0A0_242, C010103A0A9_242, C010103A0B0_242, C010103A0B9_242,
        C010104A0A0_242, C010104A0A9_242, C010104A0B0_242, C010104A0B9_242, C010105A0A0_242, C010105A0A9_242, C010105A0B0_242, C010105A0B9_242,
        C010106A0A0_242, C010106A0A9_242, C010106A0B0_242, C010106A0B9_242, C010108A0A0_242, C010108A0A9_242, C010108A0B0_242, C010108A0B9_242,
        C010109A0A0_242, C010109A0A9_242, C010109A0B0_242, C010109A0B9_242, C010112A0A0_242, C010112A0A9_242,
        C010113A0A0_242, C010113A0A9_242, C010113A0B0_242, C010113A0B9_242,
        C010114SFA0_242, C010114SFA9_242, C010114SFB0_242, C010114SFB9_242, C010114SNA0_242, C010114SNA9_242, C010114SNB0_242, C010114SNB9_242,
        C0102000000_242, C010202A000_242, C010202A009_242, C010202B000_242, C010202B009_242, C010205B000_242, C010205B009_242, C010210B000_242, C010210B009_242,
        C010212A0A0_242, C010212A0A9_242, C010212A0B0_242, C010212A0B9_242, C010212B0A0_242, C010212B0A9_242, C010212B0B0_242, C010212B0B9_242,
        C010214A0A1_242, C010214A0A9_242, C010214A0A2_242, C010214A000_242, C010214A009_242, C010214B000_242, C010214B009_242,
        C0103000000_242, C010301A0A0_242, C010301A0A9_242, C010301A0B0_242, C010301A0B9_242, C010303A000_242, C010303A009_242, C010303B000_242, C010303B009_242,
        C010303C000_242, C010303C009_242, C010304A000_242, C010304A009_242, C010304B000_242, C010304B009_242,
        C010305A0AA_242, C010305A0A9_242, C010305A0AB_242, C010305A0F9_242, C010305A0BA_242, C010305A0D9_242, C010305A0BB_242, C010305A0E9_242,
        C0103080000_242, C0103080009_242, C010308A000_242, C010308A009_242, C010308B000_242, C010308B009_242, C010309B000_242, C010309B009_242,
        C010310P0A0_242, C010310P0A9_242, C010310P0B0_242, C010310P0B9_242, C010310D0A0_242, C010310D0A9_242, C010310D0B0_242, C010310D0B9_242,
        C010310ACA0_242, C010310ACA9_242, C010310ACB0_242, C010310ACB9_242, C010310SDA0_242, C010310SDA9_242, C010310SDB0_242, C010310SDB9_242,
        C040802B0B0_242, C040802B0B9_242, C010303C0A0_242, C010303C0A9_242, C010303C0B0_242, C010303C0B9_242,
        C0100000000_243, C0101000000_243, C0101030000_243, C010103A0A0_243, C010103A0A9_243, C010103A0B0_243, C010103A0B9_243,
        C010104A0A0_243, C010104A0A9_243, C010104A0B0_243, C010104A0B9_243, C010105A0A0_243, C010105A0A9_243, C010105A0B0_243, C010105A0B9_243,
        C010106A0A0_243, C010106A0A9_243, C010106A0B0_243, C010106A0B9_243, C010108A0A0_243, C010108A0A9_243, C010108A0B0_243, C010108A0B9_243,
        C010109A0A0_243, C010109A0A9_243, C010109A0B0_243, C010109A0B9_243, C010112A0A0_243, C010112A0A9_243,
        C010113A0A0_243, C010113A0A9_243, C010113A0B0_243, C010113A0B9_243,
        C010114SFA0_243, C010114SFA9_243, C010114SFB0_243, C010114SFB9_243, C010114SNA0_243, C010114SNA9_243, C010114SNB0_243, C010114SNB9_243,
        C0102000000_243, C010202A000_243, C010202A009_243, C010202B000_243, C010202B009_243, C010205B000_243, C010205B009_243, C010210B000_243, C010210B009_243,
        C010212A0A0_243, C010212A0A9_243, C010212A0B0_243, C010212A0B9_243, C010212B0A0_243, C010212B0A9_243, C010212B0B0_243, C010212B0B9_243,
        C010214A0A1_243, C010214A0A9_243, C010214A0A2_243, C010214A000_243, C010214A009_243, C010214B000_243, C010214B009_243,
        C0103000000_243, C010301A0A0_243, C010301A0A9_243, C010301A0B0_243, C010301A0B9_243, C010303A000_243, C010303A009_243, C010303B000_243, C010303B009_243,
        C010303C000_243, C010303C009_243, C010304A000_243, C010304A009_243, C010304B000_243, C010304B009_243,
        C010305A0AA_243, C010305A0A9_243, C010305A0AB_243, C010305A0F9_243, C010305A0BA_243, C010305A0D9_243, C010305A0BB_243, C010305A0E9_243,
        C0103080000_243, C0103080009_243, C010308A000_243, C010308A009_243, C010308B000_243, C010308B009_243, C010309B000_243, C010309B009_243,
        C010310P0A0_243, C010310P0A9_243, C010310P0B0_243, C010310P0B9_243, C010310D0A0_243, C010310D0A9_243, C010310D0B0_243, C010310D0B9_243,
        C010310ACA0_243, C010310ACA9_243, C010310ACB0_243, C010310ACB9_243, C010310SDA0_243, C010310SDA9_243, C010310SDB0_243, C010310SDB9_243,
        C040802B0B0_243, C040802B0B9_243, C010303C0A0_243, C010303C0A9_243, C010303C0B0_243, C010303C0B9_243, C010212A0D9_243, C010212A0E9_243
    }


    ''' <summary>
    ''' Returns mappings built from the active "64" accounts of ListaContasPlano for fund source FF,
    ''' not the shared fields above. The result is kept in _ListaCCP and shared by every later call
    ''' and caller. ListaContasPlano must not be Nothing when a rebuild is needed, since Where
    ''' throws ArgumentNullException on a null source. When the cache is reused, the list is not
    ''' read at all.
    ''' </summary>
    Public Shared Function GetClassifsPessoal_64(Ano As Integer, FF As String, ListaContasPlano As List(Of DALDTOs.DTOContas)) As List(Of MapeadorClassifPessoal_V2)

        ' The cache is rebuilt only when it is empty or holds no entry for this FF. Ano and
        ' ListaContasPlano are not checked, so a later call with an FF already present returns the
        ' list built earlier, even if the year or plan differs. The "#" and "_000_" around FF stop
        ' one fund source from matching another whose code contains it. For example, FF "11" looks
        ' for "#11_000_", which does not occur in "642.111#111_000_010103A0A0".
        If _ListaCCP Is Nothing OrElse _ListaCCP.Count = 0 OrElse Not _ListaCCP.Exists(Function(x) x.ContaPOC.Contains("#" & FF & "_000_")) Then

            ' m holds the accounts that pass the filter below. ToList makes it a new list, so
            ' later changes to ListaContasPlano do not alter what the loop walks through.
            Dim m As List(Of DALDTOs.DTOContas)
            ' The official mapping is fetched for the requested year before the cache is replaced.
            Dim tbClassifPessoal = MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano)

            ' The new list replaces the old one, so the cache only ever holds the entries of the
            ' last FF built. Calls that alternate between two FF values rebuild on every call.
            ' This is also the list returned below, so a caller that adds to or removes from the
            ' returned list changes what later calls get.
            _ListaCCP = New List(Of MapeadorClassifPessoal_V2)

            ' Only active accounts whose code begins with "64" are mapped. If none match, the
            ' cache stays empty and the next call builds it again. StartsWith runs before
            ' _ContaAtiva is read, so every account in the plan needs a non-null _CodigoConta,
            ' inactive ones included.
            m = ListaContasPlano.Where(Function(x) x._CodigoConta.StartsWith("64") AndAlso x._ContaAtiva).ToList

            ' Each plan account is handled on its own and in plan order, so _ListaCCP follows
            ' ListaContasPlano with two entries per account. For example, an account with
            ' _Classificacao "01.01.03.A0.A0" and _ClassificacaoAA "01.01.04.A0.A0" adds
            ' "010103A0A0_111" and then "010104A0A0_111", both carrying that account's code.
            For Each c In m
                ' Dots and spaces are stripped so the classification has the compact form used by
                ' the keys in this table, so "01.01.03.A0.A0" becomes "010103A0A0".
                Dim cl As String = Replace(Replace(c._Classificacao, ".", ""), " ", "")
                ' The prior classification gets the same stripping so that its entry uses the same
                ' key format as the current one.
                Dim clAA As String = Replace(Replace(c._ClassificacaoAA, ".", ""), " ", "")
                ' conta is the raw _CodigoConta, which the filter already required to begin with
                ' "64". Every ContaPOC built here therefore begins with "64", while the shared
                ' fields also include 643, 645, 646 and 648 codes, all of which begin with "64" as
                ' well.
                Dim conta = c._CodigoConta

                ' Worked example: cl "010103A0A0", FF "111" and conta "642.111" give Classif
                ' "010103A0A0_111" and ContaPOC "642.111#111_000_010103A0A0". This is the same
                ' pair as the shared field C010103A0A0_111.
                Dim ClassifFinal_ = $"{cl}_{FF}"
                ' The account code is kept exactly as the plan stores it. Only the classification
                ' part is compacted.
                Dim ContaFinal_ = $"{conta}#{FF}_000_{cl}"

                ' The AA entry is built the same way from the stripped prior classification, and
                ' its ContaPOC ends with clAA. For example, clAA "010104A0A0", FF "111" and conta
                ' "642.111" give "010104A0A0_111" with "642.111#111_000_010104A0A0", the same pair
                ' as C010104A0A0_111.
                Dim ClassifFinal_AA = $"{clAA}_{FF}"
                Dim ContaFinal_AA = $"{conta}#{FF}_000_{clAA}"

                ' Each account adds two entries that point at the same account code: the
                ' _Classificacao one first and the _ClassificacaoAA one second. If the two
                ' classifications are equal after stripping, the same pair is added twice. Nothing
                ' here removes duplicates, so a lookup by Classif can see more than one match.
                _ListaCCP.Add(New MapeadorClassifPessoal_V2(ClassifFinal_, ContaFinal_))
                ' The AA entry also carries "#" & FF & "_000_" in its ContaPOC. Either entry of
                ' any account is therefore enough for the Exists test at the top to treat this FF
                ' as cached on the next call.
                _ListaCCP.Add(New MapeadorClassifPessoal_V2(ClassifFinal_AA, ContaFinal_AA))

            Next

        End If

        ' Returns the cached list itself, not a copy.
        Return _ListaCCP


    End Function
#End Region

    ''' <summary>
    ''' The constructor is private, so instances come only from the shared fields and
    ''' GetClassifsPessoal_64. Neither argument is checked. Every call shown passes non-null
    ''' strings, which the Contains test in GetClassifsPessoal_64 relies on.
    ''' </summary>
    Private Sub New(ClassifEcon As String, Conta As String)
        ' Classif is stored exactly as given, with no trimming and no change of case. A lookup has
        ' to use the exact form, such as "010103A0A0_111", to match.
        Classif = ClassifEcon
        ' ContaPOC may be an empty string for group levels. Within this class, only the Contains
        ' test in GetClassifsPessoal_64 reads it, and that test runs only over the entries in
        ' _ListaCCP, not over the shared fields.
        ContaPOC = Conta

    End Sub

End Class
