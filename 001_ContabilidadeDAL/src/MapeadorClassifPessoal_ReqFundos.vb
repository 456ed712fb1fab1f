Imports System.Xml.Serialization

Public Class MapeadorClassifPessoal_ReqFundos
#Region "Propriedades"
    Public Property Classif As String
    ''' <summary>
    ''' Holds a dotted account whose last segment equals the key's suffix, or "" for codes that map
    ''' to no account. It is never Nothing for any entry declared here.
    ''' </summary>
    Public Property ContaPOC As String


#End Region


#Region "Conversor"
    Public Shared Function DetailsMapeador(ClassifEcon As String) As MapeadorClassifPessoal_ReqFundos
        ' First throws InvalidOperationException when nothing matches, so a missing code never
        ' returns Nothing. That covers an unknown classification, a suffix other than 111, 123,
        ' 242 or 243, and Nothing itself, since no entry has an empty Classif. The test is Visual
        ' Basic's string =, which follows Option Compare. Under the default Binary setting it is
        ' exact and case-sensitive, so "010103a0a0_111" does not match "010103A0A0_111". Each call
        ' scans the array from the start, up to 464 comparisons for a late or absent key.
        Return Todos.First(Function(x) x.Classif = ClassifEcon)
    End Function

    ''' <summary>
    ''' Being private, this constructor lets only this class create entries, so the table's contents
    ''' are exactly the declarations below. The arguments are stored without any check. Nothing
    ''' verifies that the key has fourteen characters, that it is unique, or that the account's last
    ''' segment equals the key's suffix. Those rules hold only because each declaration is written
    ''' to keep them.
    ''' </summary>
    Private Sub New(ClassifEcon As String, Conta As String)
        ' Stored exactly as passed, with no trimming and no change of case. DetailsMapeador
        ' compares against this value as is, so a declaration containing a stray space or a
        ' lower-case letter could not be reached by a caller passing the usual upper-case form.
        Classif = ClassifEcon
        ' Assigned through the public property setter. Any code holding the instance can use the
        ' same setter later to change the account returned for this key.
        ContaPOC = Conta
    End Sub

    ''' <summary>
    ''' Group for suffix 111. The first three entries are summary codes with no account. Every
    ''' account in this file is written out literally; nothing is computed from the characters of
    ''' the code. When a classification or account changes, edit the string on each affected line in
    ''' all four groups. Lines that differ only in the final 0 or 9 share an account, but do not
    ''' infer other lines from their neighbours (see the 010305 block).
    ''' </summary>
    Public Shared C0100000000_111 As New MapeadorClassifPessoal_ReqFundos("0100000000_111", "")
    ''' <summary>
    ''' Like the other summary keys, this one is found by lookup and returns "" rather than
    ''' throwing. A caller that needs a real account must therefore test for "" as a separate case
    ''' from the exception raised for an unknown key.
    ''' </summary>
    Public Shared C0101000000_111 As New MapeadorClassifPessoal_ReqFundos("0101000000_111", "")
    Public Shared C0101030000_111 As New MapeadorClassifPessoal_ReqFundos("0101030000_111", "")
    Public Shared C010103A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010103A0A0_111", "742.621.11.111")
    Public Shared C010103A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010103A0A9_111", "742.621.11.111")
    Public Shared C010103A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010103A0B0_111", "742.621.12.111")
    Public Shared C010103A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010103A0B9_111", "742.621.12.111")
    ''' <summary>
    ''' The 010104 lines reuse exactly the accounts of 010103, so two different codes post to
    ''' 742.621.11 and 742.621.12. The two blocks stay equal only if both are edited together.
    ''' </summary>
    Public Shared C010104A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010104A0A0_111", "742.621.11.111")
    Public Shared C010104A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010104A0A9_111", "742.621.11.111")
    Public Shared C010104A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010104A0B0_111", "742.621.12.111")
    Public Shared C010104A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010104A0B9_111", "742.621.12.111")
    ''' <summary>
    ''' The 010105 lines give 742.621.21 for A and 742.621.22 for B. These third segments sit beside
    ''' the 11 and 12 of 010103 and 010104 under the same 742.621 prefix.
    ''' </summary>
    Public Shared C010105A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010105A0A0_111", "742.621.21.111")
    Public Shared C010105A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010105A0A9_111", "742.621.21.111")
    Public Shared C010105A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010105A0B0_111", "742.621.22.111")
    Public Shared C010105A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010105A0B9_111", "742.621.22.111")
    Public Shared C010106A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010106A0A0_111", "742.621.21.111")
    Public Shared C010106A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010106A0A9_111", "742.621.21.111")
    Public Shared C010106A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010106A0B0_111", "742.621.22.111")
    Public Shared C010106A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010106A0B9_111", "742.621.22.111")
    ''' <summary>
    ''' The 010108 lines use a single-digit third segment, 742.631.1 for A and 742.631.2 for B.
    ''' Account strings therefore vary in length, which is harmless because DetailsMapeador never
    ''' parses them and only returns them.
    ''' </summary>
    Public Shared C010108A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010108A0A0_111", "742.631.1.111")
    Public Shared C010108A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010108A0A9_111", "742.631.1.111")
    Public Shared C010108A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010108A0B0_111", "742.631.2.111")
    Public Shared C010108A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010108A0B9_111", "742.631.2.111")
    Public Shared C010109A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010109A0A0_111", "742.621.51.111")
    Public Shared C010109A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010109A0A9_111", "742.621.51.111")
    Public Shared C010109A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010109A0B0_111", "742.621.51.111")
    Public Shared C010109A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010109A0B9_111", "742.621.51.111")
    ''' <summary>
    ''' The 010112 code has only A entries. "010112A0B0_111" is not declared, so its lookup throws
    ''' instead of returning an account.
    ''' </summary>
    Public Shared C010112A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010112A0A0_111", "742.622.81.111")
    Public Shared C010112A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010112A0A9_111", "742.622.81.111")
    ''' <summary>
    ''' The 010113 lines follow the A/B split, with 742.622.41 for A and 742.622.42 for B. The third
    ''' segments 41 and 42 belong to the 742.622 family that the 0102 codes below also use.
    ''' </summary>
    Public Shared C010113A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010113A0A0_111", "742.622.41.111")
    Public Shared C010113A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010113A0A9_111", "742.622.41.111")
    Public Shared C010113A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010113A0B0_111", "742.622.42.111")
    Public Shared C010113A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010113A0B9_111", "742.622.42.111")
    Public Shared C010114SFA0_111 As New MapeadorClassifPessoal_ReqFundos("010114SFA0_111", "742.624.1.111")
    Public Shared C010114SFA9_111 As New MapeadorClassifPessoal_ReqFundos("010114SFA9_111", "742.624.1.111")
    Public Shared C010114SFB0_111 As New MapeadorClassifPessoal_ReqFundos("010114SFB0_111", "742.624.2.111")
    Public Shared C010114SFB9_111 As New MapeadorClassifPessoal_ReqFundos("010114SFB9_111", "742.624.2.111")
    Public Shared C010114SNA0_111 As New MapeadorClassifPessoal_ReqFundos("010114SNA0_111", "742.625.1.111")
    Public Shared C010114SNA9_111 As New MapeadorClassifPessoal_ReqFundos("010114SNA9_111", "742.625.1.111")
    Public Shared C010114SNB0_111 As New MapeadorClassifPessoal_ReqFundos("010114SNB0_111", "742.625.2.111")
    Public Shared C010114SNB9_111 As New MapeadorClassifPessoal_ReqFundos("010114SNB9_111", "742.625.2.111")
    ''' <summary>
    ''' Summary code with no account, matching the same code in the other three groups.
    ''' </summary>
    Public Shared C0102000000_111 As New MapeadorClassifPessoal_ReqFundos("0102000000_111", "")
    ''' <summary>
    ''' The 010202 lines put the A/B letter in the seventh character, followed by 00 or 09, instead
    ''' of the A0A0 layout used above. A gives 742.622.11 and B gives 742.622.12. A key such as
    ''' "010202A0A0_111" is not declared and throws.
    ''' </summary>
    Public Shared C010202A000_111 As New MapeadorClassifPessoal_ReqFundos("010202A000_111", "742.622.11.111")
    Public Shared C010202A009_111 As New MapeadorClassifPessoal_ReqFundos("010202A009_111", "742.622.11.111")
    Public Shared C010202B000_111 As New MapeadorClassifPessoal_ReqFundos("010202B000_111", "742.622.12.111")
    Public Shared C010202B009_111 As New MapeadorClassifPessoal_ReqFundos("010202B009_111", "742.622.12.111")
    ''' <summary>
    ''' The 010205 code has only B entries, mapped to 742.622.32. Its A form, "010205A000_111", is
    ''' not declared and throws.
    ''' </summary>
    Public Shared C010205B000_111 As New MapeadorClassifPessoal_ReqFundos("010205B000_111", "742.622.32.111")
    Public Shared C010205B009_111 As New MapeadorClassifPessoal_ReqFundos("010205B009_111", "742.622.32.111")
    ''' <summary>
    ''' The 010210 code also has only B entries, but it maps to 742.622.22, lower than the
    ''' 742.622.32 of 010205 just above. Account order does not follow code order, so neither value
    ''' can be derived from its neighbour.
    ''' </summary>
    Public Shared C010210B000_111 As New MapeadorClassifPessoal_ReqFundos("010210B000_111", "742.622.22.111")
    Public Shared C010210B009_111 As New MapeadorClassifPessoal_ReqFundos("010210B009_111", "742.622.22.111")
    ''' <summary>
    ''' The 010212 code has both A0 and B0 variants, and these share accounts. A0A lines and B0A
    ''' lines give 742.629.1, while A0B lines and B0B lines give 742.629.2, so only the ninth
    ''' character decides the account.
    ''' </summary>
    Public Shared C010212A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010212A0A0_111", "742.629.1.111")
    Public Shared C010212A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010212A0A9_111", "742.629.1.111")
    Public Shared C010212A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010212A0B0_111", "742.629.2.111")
    Public Shared C010212A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010212A0B9_111", "742.629.2.111")
    Public Shared C010212B0A0_111 As New MapeadorClassifPessoal_ReqFundos("010212B0A0_111", "742.629.1.111")
    Public Shared C010212B0A9_111 As New MapeadorClassifPessoal_ReqFundos("010212B0A9_111", "742.629.1.111")
    Public Shared C010212B0B0_111 As New MapeadorClassifPessoal_ReqFundos("010212B0B0_111", "742.629.2.111")
    Public Shared C010212B0B9_111 As New MapeadorClassifPessoal_ReqFundos("010212B0B9_111", "742.629.2.111")
    ''' <summary>
    ''' Five A entries of 010214 (A0A1, A0A9, A0A2, A000, A009) all map to 742.629.1 with the
    ''' group's suffix. The declaration order here is not sorted, but position does not affect
    ''' lookup.
    ''' </summary>
    Public Shared C010214A0A1_111 As New MapeadorClassifPessoal_ReqFundos("010214A0A1_111", "742.629.1.111")
    ''' <summary>
    ''' The 010214 lines use the same two accounts as 010212. In this group, the eight 010212 lines
    ''' and the seven 010214 lines all point at only 742.629.1 and 742.629.2.
    ''' </summary>
    Public Shared C010214A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010214A0A9_111", "742.629.1.111")
    Public Shared C010214A0A2_111 As New MapeadorClassifPessoal_ReqFundos("010214A0A2_111", "742.629.1.111")
    Public Shared C010214A000_111 As New MapeadorClassifPessoal_ReqFundos("010214A000_111", "742.629.1.111")
    Public Shared C010214A009_111 As New MapeadorClassifPessoal_ReqFundos("010214A009_111", "742.629.1.111")
    ''' <summary>
    ''' The 010214 code has only two B entries, B000 and B009, both mapped to 742.629.2. Keys in the
    ''' B0A0 style are not declared for this code, unlike for 010212.
    ''' </summary>
    Public Shared C010214B000_111 As New MapeadorClassifPessoal_ReqFundos("010214B000_111", "742.629.2.111")
    Public Shared C010214B009_111 As New MapeadorClassifPessoal_ReqFundos("010214B009_111", "742.629.2.111")
    ''' <summary>
    ''' Summary code with no account, matching the same code in the other three groups.
    ''' </summary>
    Public Shared C0103000000_111 As New MapeadorClassifPessoal_ReqFundos("0103000000_111", "")
    ''' <summary>
    ''' The 010301 lines follow the A/B split, with 742.641.1 for A and 742.641.2 for B.
    ''' </summary>
    Public Shared C010301A0A0_111 As New MapeadorClassifPessoal_ReqFundos("010301A0A0_111", "742.641.1.111")
    Public Shared C010301A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010301A0A9_111", "742.641.1.111")
    Public Shared C010301A0B0_111 As New MapeadorClassifPessoal_ReqFundos("010301A0B0_111", "742.641.2.111")
    Public Shared C010301A0B9_111 As New MapeadorClassifPessoal_ReqFundos("010301A0B9_111", "742.641.2.111")
    ''' <summary>
    ''' The 010303 code has three letter families. A000 and A009 map to 742.623.11, B000 and B009
    ''' map to 742.623.12, and the C lines that follow use three-digit third segments.
    ''' </summary>
    Public Shared C010303A000_111 As New MapeadorClassifPessoal_ReqFundos("010303A000_111", "742.623.11.111")
    Public Shared C010303A009_111 As New MapeadorClassifPessoal_ReqFundos("010303A009_111", "742.623.11.111")
    Public Shared C010303B000_111 As New MapeadorClassifPessoal_ReqFundos("010303B000_111", "742.623.12.111")
    Public Shared C010303B009_111 As New MapeadorClassifPessoal_ReqFundos("010303B009_111", "742.623.12.111")
    ''' <summary>
    ''' C000 and C009 share 742.623.331 with C0A0 and C0A9. Within 010303, the C family therefore
    ''' splits only at C0B0 and C0B9, which take 742.623.332.
    ''' </summary>
    Public Shared C010303C000_111 As New MapeadorClassifPessoal_ReqFundos("010303C000_111", "742.623.331.111")
    Public Shared C010303C009_111 As New MapeadorClassifPessoal_ReqFundos("010303C009_111", "742.623.331.111")
    Public Shared C010303C0A0_111 As New MapeadorClassifPessoal_ReqFundos("010303C0A0_111", "742.623.331.111")
    Public Shared C010303C0A9_111 As New MapeadorClassifPessoal_ReqFundos("010303C0A9_111", "742.623.331.111")
    Public Shared C010303C0B0_111 As New MapeadorClassifPessoal_ReqFundos("010303C0B0_111", "742.623.332.111")
    Public Shared C010303C0B9_111 As New MapeadorClassifPessoal_ReqFundos("010303C0B9_111", "742.623.332.111")
    ''' <summary>
    ''' The 010304 lines follow the A/B split, with 742.623.21 for A and 742.623.22 for B. These are
    ''' the third segments after 11 and 12 under 742.623.
    ''' </summary>
    Public Shared C010304A000_111 As New MapeadorClassifPessoal_ReqFundos("010304A000_111", "742.623.21.111")
    Public Shared C010304A009_111 As New MapeadorClassifPessoal_ReqFundos("010304A009_111", "742.623.21.111")
    Public Shared C010304B000_111 As New MapeadorClassifPessoal_ReqFundos("010304B000_111", "742.623.22.111")
    Public Shared C010304B009_111 As New MapeadorClassifPessoal_ReqFundos("010304B009_111", "742.623.22.111")
    ''' <summary>
    ''' The entries in this block do not follow the final 0/9 pairing used elsewhere. A0AA and A0A9
    ''' share 742.642.1, A0AB and A0F9 share 742.642.2, A0BA and A0D9 share 742.643.1, and A0BB and
    ''' A0E9 share 742.643.2.
    ''' </summary>
    Public Shared C010305A0AA_111 As New MapeadorClassifPessoal_ReqFundos("010305A0AA_111", "742.642.1.111")
    ''' <summary>
    ''' No 010305A0A0 key is declared, so "010305A0A0_111" throws, even though A0A9 exists and
    ''' carries an account.
    ''' </summary>
    Public Shared C010305A0A9_111 As New MapeadorClassifPessoal_ReqFundos("010305A0A9_111", "742.642.1.111")
    Public Shared C010305A0AB_111 As New MapeadorClassifPessoal_ReqFundos("010305A0AB_111", "742.642.2.111")
    ''' <summary>
    ''' A0F9 is paired with A0AB, and there is no A0F0 line, so "010305A0F0_111" throws.
    ''' </summary>
    Public Shared C010305A0F9_111 As New MapeadorClassifPessoal_ReqFundos("010305A0F9_111", "742.642.2.111")
    Public Shared C010305A0BA_111 As New MapeadorClassifPessoal_ReqFundos("010305A0BA_111", "742.643.1.111")
    Public Shared C010305A0D9_111 As New MapeadorClassifPessoal_ReqFundos("010305A0D9_111", "742.643.1.111")
    Public Shared C010305A0BB_111 As New MapeadorClassifPessoal_ReqFundos("010305A0BB_111", "742.643.2.111")
    Public Shared C010305A0E9_111 As New MapeadorClassifPessoal_ReqFundos("010305A0E9_111", "742.643.2.111")
    ''' <summary>
    ''' 0103080000 ends in zeros like the summary keys 0100000000, 0101000000, 0102000000 and
    ''' 0103000000, yet it carries an account, 742.632.1, shared with 0103080009. An empty account
    ''' cannot be inferred from trailing zeros.
    ''' </summary>
    Public Shared C0103080000_111 As New MapeadorClassifPessoal_ReqFundos("0103080000_111", "742.632.1.111")
    Public Shared C0103080009_111 As New MapeadorClassifPessoal_ReqFundos("0103080009_111", "742.632.1.111")
    ''' <summary>
    ''' 010308A000 and 010308A009 repeat 742.632.1, so four keys in this block resolve to the same
    ''' account.
    ''' </summary>
    Public Shared C010308A000_111 As New MapeadorClassifPessoal_ReqFundos("010308A000_111", "742.632.1.111")
    Public Shared C010308A009_111 As New MapeadorClassifPessoal_ReqFundos("010308A009_111", "742.632.1.111")
    ''' <summary>
    ''' The 010308 B lines take 742.632.2, the only other account in this block.
    ''' </summary>
    Public Shared C010308B000_111 As New MapeadorClassifPessoal_ReqFundos("010308B000_111", "742.632.2.111")
    Public Shared C010308B009_111 As New MapeadorClassifPessoal_ReqFundos("010308B009_111", "742.632.2.111")
    ''' <summary>
    ''' The 010309 code has only B entries, mapped to 742.651.2. No 742.651.1 appears in this table,
    ''' and "010309A000_111" throws.
    ''' </summary>
    Public Shared C010309B000_111 As New MapeadorClassifPessoal_ReqFundos("010309B000_111", "742.651.2.111")
    Public Shared C010309B009_111 As New MapeadorClassifPessoal_ReqFundos("010309B009_111", "742.651.2.111")
    ''' <summary>
    ''' The 010310 code is split by characters seven and eight into P0, D0, AC and SD. The P0 lines
    ''' map to 742.623.321 for A and 742.623.322 for B.
    ''' </summary>
    Public Shared C010310P0A0_111 As New MapeadorClassifPessoal_ReqFundos("010310P0A0_111", "742.623.321.111")
    Public Shared C010310P0A9_111 As New MapeadorClassifPessoal_ReqFundos("010310P0A9_111", "742.623.321.111")
    Public Shared C010310P0B0_111 As New MapeadorClassifPessoal_ReqFundos("010310P0B0_111", "742.623.322.111")
    Public Shared C010310P0B9_111 As New MapeadorClassifPessoal_ReqFundos("010310P0B9_111", "742.623.322.111")
    Public Shared C010310D0A0_111 As New MapeadorClassifPessoal_ReqFundos("010310D0A0_111", "742.623.311.111")
    Public Shared C010310D0A9_111 As New MapeadorClassifPessoal_ReqFundos("010310D0A9_111", "742.623.311.111")
    Public Shared C010310D0B0_111 As New MapeadorClassifPessoal_ReqFundos("010310D0B0_111", "742.623.312.111")
    Public Shared C010310D0B9_111 As New MapeadorClassifPessoal_ReqFundos("010310D0B9_111", "742.623.312.111")
    ''' <summary>
    ''' The AC lines leave the 742.623 family for 742.652, with .1 for A and .2 for B.
    ''' </summary>
    Public Shared C010310ACA0_111 As New MapeadorClassifPessoal_ReqFundos("010310ACA0_111", "742.652.1.111")
    Public Shared C010310ACA9_111 As New MapeadorClassifPessoal_ReqFundos("010310ACA9_111", "742.652.1.111")
    Public Shared C010310ACB0_111 As New MapeadorClassifPessoal_ReqFundos("010310ACB0_111", "742.652.2.111")
    Public Shared C010310ACB9_111 As New MapeadorClassifPessoal_ReqFundos("010310ACB9_111", "742.652.2.111")
    ''' <summary>
    ''' These two entries map to "" like the summary codes, so a lookup succeeds but yields no
    ''' account.
    ''' </summary>
    Public Shared C010310SDB0_111 As New MapeadorClassifPessoal_ReqFundos("010310SDB0_111", "")
    ''' <summary>
    ''' The SD keys exist only with B. "010310SDA0_111" is not declared and throws, whereas the two
    ''' B keys return "" without throwing.
    ''' </summary>
    Public Shared C010310SDB9_111 As New MapeadorClassifPessoal_ReqFundos("010310SDB9_111", "")
    Public Shared C040802B0B0_111 As New MapeadorClassifPessoal_ReqFundos("040802B0B0_111", "742.621.42.111")
    Public Shared C040802B0B9_111 As New MapeadorClassifPessoal_ReqFundos("040802B0B9_111", "742.621.42.111")
    ''' <summary>
    ''' Group for suffix 123. It has the same classifications in the same order as the 111 group,
    ''' with each account differing only in its last segment.
    ''' </summary>
    Public Shared C0100000000_123 As New MapeadorClassifPessoal_ReqFundos("0100000000_123", "")
    ''' <summary>
    ''' This summary key returns "" exactly as its 111 counterpart does. DetailsMapeador draws no
    ''' distinction between summary keys and account keys, and both return normally.
    ''' </summary>
    Public Shared C0101000000_123 As New MapeadorClassifPessoal_ReqFundos("0101000000_123", "")
    Public Shared C0101030000_123 As New MapeadorClassifPessoal_ReqFundos("0101030000_123", "")
    Public Shared C010103A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010103A0A0_123", "742.621.11.123")
    Public Shared C010103A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010103A0A9_123", "742.621.11.123")
    Public Shared C010103A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010103A0B0_123", "742.621.12.123")
    Public Shared C010103A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010103A0B9_123", "742.621.12.123")
    Public Shared C010104A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010104A0A0_123", "742.621.11.123")
    Public Shared C010104A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010104A0A9_123", "742.621.11.123")
    Public Shared C010104A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010104A0B0_123", "742.621.12.123")
    Public Shared C010104A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010104A0B9_123", "742.621.12.123")
    Public Shared C010105A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010105A0A0_123", "742.621.21.123")
    Public Shared C010105A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010105A0A9_123", "742.621.21.123")
    Public Shared C010105A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010105A0B0_123", "742.621.22.123")
    Public Shared C010105A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010105A0B9_123", "742.621.22.123")
    Public Shared C010106A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010106A0A0_123", "742.621.21.123")
    Public Shared C010106A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010106A0A9_123", "742.621.21.123")
    Public Shared C010106A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010106A0B0_123", "742.621.22.123")
    Public Shared C010106A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010106A0B9_123", "742.621.22.123")
    Public Shared C010108A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010108A0A0_123", "742.631.1.123")
    Public Shared C010108A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010108A0A9_123", "742.631.1.123")
    Public Shared C010108A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010108A0B0_123", "742.631.2.123")
    Public Shared C010108A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010108A0B9_123", "742.631.2.123")
    ''' <summary>
    ''' The 010109 lines of this group again map A and B alike to 742.621.51.123.
    ''' </summary>
    Public Shared C010109A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010109A0A0_123", "742.621.51.123")
    Public Shared C010109A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010109A0A9_123", "742.621.51.123")
    Public Shared C010109A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010109A0B0_123", "742.621.51.123")
    Public Shared C010109A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010109A0B9_123", "742.621.51.123")
    Public Shared C010112A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010112A0A0_123", "742.622.81.123")
    Public Shared C010112A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010112A0A9_123", "742.622.81.123")
    Public Shared C010113A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010113A0A0_123", "742.622.41.123")
    Public Shared C010113A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010113A0A9_123", "742.622.41.123")
    Public Shared C010113A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010113A0B0_123", "742.622.42.123")
    Public Shared C010113A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010113A0B9_123", "742.622.42.123")
    Public Shared C010114SFA0_123 As New MapeadorClassifPessoal_ReqFundos("010114SFA0_123", "742.624.1.123")
    Public Shared C010114SFA9_123 As New MapeadorClassifPessoal_ReqFundos("010114SFA9_123", "742.624.1.123")
    Public Shared C010114SFB0_123 As New MapeadorClassifPessoal_ReqFundos("010114SFB0_123", "742.624.2.123")
    Public Shared C010114SFB9_123 As New MapeadorClassifPessoal_ReqFundos("010114SFB9_123", "742.624.2.123")
    Public Shared C010114SNA0_123 As New MapeadorClassifPessoal_ReqFundos("010114SNA0_123", "742.625.1.123")
    Public Shared C010114SNA9_123 As New MapeadorClassifPessoal_ReqFundos("010114SNA9_123", "742.625.1.123")
    Public Shared C010114SNB0_123 As New MapeadorClassifPessoal_ReqFundos("010114SNB0_123", "742.625.2.123")
    Public Shared C010114SNB9_123 As New MapeadorClassifPessoal_ReqFundos("010114SNB9_123", "742.625.2.123")
    Public Shared C0102000000_123 As New MapeadorClassifPessoal_ReqFundos("0102000000_123", "")
    Public Shared C010202A000_123 As New MapeadorClassifPessoal_ReqFundos("010202A000_123", "742.622.11.123")
    Public Shared C010202A009_123 As New MapeadorClassifPessoal_ReqFundos("010202A009_123", "742.622.11.123")
    Public Shared C010202B000_123 As New MapeadorClassifPessoal_ReqFundos("010202B000_123", "742.622.12.123")
    Public Shared C010202B009_123 As New MapeadorClassifPessoal_ReqFundos("010202B009_123", "742.622.12.123")
    Public Shared C010205B000_123 As New MapeadorClassifPessoal_ReqFundos("010205B000_123", "742.622.32.123")
    Public Shared C010205B009_123 As New MapeadorClassifPessoal_ReqFundos("010205B009_123", "742.622.32.123")
    Public Shared C010210B000_123 As New MapeadorClassifPessoal_ReqFundos("010210B000_123", "742.622.22.123")
    Public Shared C010210B009_123 As New MapeadorClassifPessoal_ReqFundos("010210B009_123", "742.622.22.123")
    Public Shared C010212A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010212A0A0_123", "742.629.1.123")
    Public Shared C010212A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010212A0A9_123", "742.629.1.123")
    Public Shared C010212A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010212A0B0_123", "742.629.2.123")
    Public Shared C010212A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010212A0B9_123", "742.629.2.123")
    Public Shared C010212B0A0_123 As New MapeadorClassifPessoal_ReqFundos("010212B0A0_123", "742.629.1.123")
    Public Shared C010212B0A9_123 As New MapeadorClassifPessoal_ReqFundos("010212B0A9_123", "742.629.1.123")
    Public Shared C010212B0B0_123 As New MapeadorClassifPessoal_ReqFundos("010212B0B0_123", "742.629.2.123")
    Public Shared C010212B0B9_123 As New MapeadorClassifPessoal_ReqFundos("010212B0B9_123", "742.629.2.123")
    Public Shared C010214A0A1_123 As New MapeadorClassifPessoal_ReqFundos("010214A0A1_123", "742.629.1.123")
    Public Shared C010214A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010214A0A9_123", "742.629.1.123")
    Public Shared C010214A0A2_123 As New MapeadorClassifPessoal_ReqFundos("010214A0A2_123", "742.629.1.123")
    Public Shared C010214A000_123 As New MapeadorClassifPessoal_ReqFundos("010214A000_123", "742.629.1.123")
    Public Shared C010214A009_123 As New MapeadorClassifPessoal_ReqFundos("010214A009_123", "742.629.1.123")
    Public Shared C010214B000_123 As New MapeadorClassifPessoal_ReqFundos("010214B000_123", "742.629.2.123")
    Public Shared C010214B009_123 As New MapeadorClassifPessoal_ReqFundos("010214B009_123", "742.629.2.123")
    Public Shared C0103000000_123 As New MapeadorClassifPessoal_ReqFundos("0103000000_123", "")
    Public Shared C010301A0A0_123 As New MapeadorClassifPessoal_ReqFundos("010301A0A0_123", "742.641.1.123")
    Public Shared C010301A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010301A0A9_123", "742.641.1.123")
    Public Shared C010301A0B0_123 As New MapeadorClassifPessoal_ReqFundos("010301A0B0_123", "742.641.2.123")
    Public Shared C010301A0B9_123 As New MapeadorClassifPessoal_ReqFundos("010301A0B9_123", "742.641.2.123")
    Public Shared C010303A000_123 As New MapeadorClassifPessoal_ReqFundos("010303A000_123", "742.623.11.123")
    Public Shared C010303A009_123 As New MapeadorClassifPessoal_ReqFundos("010303A009_123", "742.623.11.123")
    Public Shared C010303B000_123 As New MapeadorClassifPessoal_ReqFundos("010303B000_123", "742.623.12.123")
    Public Shared C010303B009_123 As New MapeadorClassifPessoal_ReqFundos("010303B009_123", "742.623.12.123")
    Public Shared C010303C000_123 As New MapeadorClassifPessoal_ReqFundos("010303C000_123", "742.623.331.123")
    Public Shared C010303C009_123 As New MapeadorClassifPessoal_ReqFundos("010303C009_123", "742.623.331.123")
    Public Shared C010303C0A0_123 As New MapeadorClassifPessoal_ReqFundos("010303C0A0_123", "742.623.331.123")
    Public Shared C010303C0A9_123 As New MapeadorClassifPessoal_ReqFundos("010303C0A9_123", "742.623.331.123")
    Public Shared C010303C0B0_123 As New MapeadorClassifPessoal_ReqFundos("010303C0B0_123", "742.623.332.123")
    Public Shared C010303C0B9_123 As New MapeadorClassifPessoal_ReqFundos("010303C0B9_123", "742.623.332.123")
    Public Shared C010304A000_123 As New MapeadorClassifPessoal_ReqFundos("010304A000_123", "742.623.21.123")
    Public Shared C010304A009_123 As New MapeadorClassifPessoal_ReqFundos("010304A009_123", "742.623.21.123")
    Public Shared C010304B000_123 As New MapeadorClassifPessoal_ReqFundos("010304B000_123", "742.623.22.123")
    Public Shared C010304B009_123 As New MapeadorClassifPessoal_ReqFundos("010304B009_123", "742.623.22.123")
    Public Shared C010305A0AA_123 As New MapeadorClassifPessoal_ReqFundos("010305A0AA_123", "742.642.1.123")
    Public Shared C010305A0A9_123 As New MapeadorClassifPessoal_ReqFundos("010305A0A9_123", "742.642.1.123")
    Public Shared C010305A0AB_123 As New MapeadorClassifPessoal_ReqFundos("010305A0AB_123", "742.642.2.123")
    Public Shared C010305A0F9_123 As New MapeadorClassifPessoal_ReqFundos("010305A0F9_123", "742.642.2.123")
    Public Shared C010305A0BA_123 As New MapeadorClassifPessoal_ReqFundos("010305A0BA_123", "742.643.1.123")
    Public Shared C010305A0D9_123 As New MapeadorClassifPessoal_ReqFundos("010305A0D9_123", "742.643.1.123")
    Public Shared C010305A0BB_123 As New MapeadorClassifPessoal_ReqFundos("010305A0BB_123", "742.643.2.123")
    Public Shared C010305A0E9_123 As New MapeadorClassifPessoal_ReqFundos("010305A0E9_123", "742.643.2.123")
    Public Shared C0103080000_123 As New MapeadorClassifPessoal_ReqFundos("0103080000_123", "742.632.1.123")
    Public Shared C0103080009_123 As New MapeadorClassifPessoal_ReqFundos("0103080009_123", "742.632.1.123")
    Public Shared C010308A000_123 As New MapeadorClassifPessoal_ReqFundos("010308A000_123", "742.632.1.123")
    Public Shared C010308A009_123 As New MapeadorClassifPessoal_ReqFundos("010308A009_123", "742.632.1.123")
    Public Shared C010308B000_123 As New MapeadorClassifPessoal_ReqFundos("010308B000_123", "742.632.2.123")
    Public Shared C010308B009_123 As New MapeadorClassifPessoal_ReqFundos("010308B009_123", "742.632.2.123")
    Public Shared C010309B000_123 As New MapeadorClassifPessoal_ReqFundos("010309B000_123", "742.651.2.123")
    Public Shared C010309B009_123 As New MapeadorClassifPessoal_ReqFundos("010309B009_123", "742.651.2.123")
    Public Shared C010310P0A0_123 As New MapeadorClassifPessoal_ReqFundos("010310P0A0_123", "742.623.321.123")
    Public Shared C010310P0A9_123 As New MapeadorClassifPessoal_ReqFundos("010310P0A9_123", "742.623.321.123")
    Public Shared C010310P0B0_123 As New MapeadorClassifPessoal_ReqFundos("010310P0B0_123", "742.623.322.123")
    Public Shared C010310P0B9_123 As New MapeadorClassifPessoal_ReqFundos("010310P0B9_123", "742.623.322.123")
    Public Shared C010310D0A0_123 As New MapeadorClassifPessoal_ReqFundos("010310D0A0_123", "742.623.311.123")
    Public Shared C010310D0A9_123 As New MapeadorClassifPessoal_ReqFundos("010310D0A9_123", "742.623.311.123")
    Public Shared C010310D0B0_123 As New MapeadorClassifPessoal_ReqFundos("010310D0B0_123", "742.623.312.123")
    Public Shared C010310D0B9_123 As New MapeadorClassifPessoal_ReqFundos("010310D0B9_123", "742.623.312.123")
    Public Shared C010310ACA0_123 As New MapeadorClassifPessoal_ReqFundos("010310ACA0_123", "742.652.1.123")
    Public Shared C010310ACA9_123 As New MapeadorClassifPessoal_ReqFundos("010310ACA9_123", "742.652.1.123")
    Public Shared C010310ACB0_123 As New MapeadorClassifPessoal_ReqFundos("010310ACB0_123", "742.652.2.123")
    Public Shared C010310ACB9_123 As New MapeadorClassifPessoal_ReqFundos("010310ACB9_123", "742.652.2.123")
    ''' <summary>
    ''' The SD keys of this group also return "", and "010310SDA0_123" is not declared and throws.
    ''' </summary>
    Public Shared C010310SDB0_123 As New MapeadorClassifPessoal_ReqFundos("010310SDB0_123", "")
    Public Shared C010310SDB9_123 As New MapeadorClassifPessoal_ReqFundos("010310SDB9_123", "")
    Public Shared C040802B0B0_123 As New MapeadorClassifPessoal_ReqFundos("040802B0B0_123", "742.621.42.123")
    Public Shared C040802B0B9_123 As New MapeadorClassifPessoal_ReqFundos("040802B0B9_123", "742.621.42.123")
    ''' <summary>
    ''' Group for suffix 242. It has the same classifications in the same order as the 111 group,
    ''' with each account differing only in its last segment.
    ''' </summary>
    Public Shared C0100000000_242 As New MapeadorClassifPessoal_ReqFundos("0100000000_242", "")
    Public Shared C0101000000_242 As New MapeadorClassifPessoal_ReqFundos("0101000000_242", "")
    Public Shared C0101030000_242 As New MapeadorClassifPessoal_ReqFundos("0101030000_242", "")
    Public Shared C010103A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010103A0A0_242", "742.621.11.242")
    Public Shared C010103A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010103A0A9_242", "742.621.11.242")
    Public Shared C010103A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010103A0B0_242", "742.621.12.242")
    Public Shared C010103A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010103A0B9_242", "742.621.12.242")
    Public Shared C010104A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010104A0A0_242", "742.621.11.242")
    Public Shared C010104A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010104A0A9_242", "742.621.11.242")
    Public Shared C010104A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010104A0B0_242", "742.621.12.242")
    Public Shared C010104A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010104A0B9_242", "742.621.12.242")
    Public Shared C010105A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010105A0A0_242", "742.621.21.242")
    Public Shared C010105A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010105A0A9_242", "742.621.21.242")
    Public Shared C010105A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010105A0B0_242", "742.621.22.242")
    Public Shared C010105A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010105A0B9_242", "742.621.22.242")
    Public Shared C010106A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010106A0A0_242", "742.621.21.242")
    Public Shared C010106A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010106A0A9_242", "742.621.21.242")
    Public Shared C010106A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010106A0B0_242", "742.621.22.242")
    Public Shared C010106A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010106A0B9_242", "742.621.22.242")
    Public Shared C010108A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010108A0A0_242", "742.631.1.242")
    Public Shared C010108A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010108A0A9_242", "742.631.1.242")
    Public Shared C010108A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010108A0B0_242", "742.631.2.242")
    Public Shared C010108A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010108A0B9_242", "742.631.2.242")
    Public Shared C010109A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010109A0A0_242", "742.621.51.242")
    Public Shared C010109A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010109A0A9_242", "742.621.51.242")
    Public Shared C010109A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010109A0B0_242", "742.621.51.242")
    Public Shared C010109A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010109A0B9_242", "742.621.51.242")
    Public Shared C010112A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010112A0A0_242", "742.622.81.242")
    Public Shared C010112A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010112A0A9_242", "742.622.81.242")
    Public Shared C010113A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010113A0A0_242", "742.622.41.242")
    Public Shared C010113A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010113A0A9_242", "742.622.41.242")
    Public Shared C010113A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010113A0B0_242", "742.622.42.242")
    Public Shared C010113A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010113A0B9_242", "742.622.42.242")
    Public Shared C010114SFA0_242 As New MapeadorClassifPessoal_ReqFundos("010114SFA0_242", "742.624.1.242")
    Public Shared C010114SFA9_242 As New MapeadorClassifPessoal_ReqFundos("010114SFA9_242", "742.624.1.242")
    Public Shared C010114SFB0_242 As New MapeadorClassifPessoal_ReqFundos("010114SFB0_242", "742.624.2.242")
    Public Shared C010114SFB9_242 As New MapeadorClassifPessoal_ReqFundos("010114SFB9_242", "742.624.2.242")
    Public Shared C010114SNA0_242 As New MapeadorClassifPessoal_ReqFundos("010114SNA0_242", "742.625.1.242")
    Public Shared C010114SNA9_242 As New MapeadorClassifPessoal_ReqFundos("010114SNA9_242", "742.625.1.242")
    Public Shared C010114SNB0_242 As New MapeadorClassifPessoal_ReqFundos("010114SNB0_242", "742.625.2.242")
    Public Shared C010114SNB9_242 As New MapeadorClassifPessoal_ReqFundos("010114SNB9_242", "742.625.2.242")
    Public Shared C0102000000_242 As New MapeadorClassifPessoal_ReqFundos("0102000000_242", "")
    Public Shared C010202A000_242 As New MapeadorClassifPessoal_ReqFundos("010202A000_242", "742.622.11.242")
    Public Shared C010202A009_242 As New MapeadorClassifPessoal_ReqFundos("010202A009_242", "742.622.11.242")
    Public Shared C010202B000_242 As New MapeadorClassifPessoal_ReqFundos("010202B000_242", "742.622.12.242")
    Public Shared C010202B009_242 As New MapeadorClassifPessoal_ReqFundos("010202B009_242", "742.622.12.242")
    ''' <summary>
    ''' The 010205 and 010210 codes still have B entries only, so "010210A000_242" throws.
    ''' </summary>
    Public Shared C010205B000_242 As New MapeadorClassifPessoal_ReqFundos("010205B000_242", "742.622.32.242")
    Public Shared C010205B009_242 As New MapeadorClassifPessoal_ReqFundos("010205B009_242", "742.622.32.242")
    Public Shared C010210B000_242 As New MapeadorClassifPessoal_ReqFundos("010210B000_242", "742.622.22.242")
    Public Shared C010210B009_242 As New MapeadorClassifPessoal_ReqFundos("010210B009_242", "742.622.22.242")
    Public Shared C010212A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010212A0A0_242", "742.629.1.242")
    Public Shared C010212A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010212A0A9_242", "742.629.1.242")
    Public Shared C010212A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010212A0B0_242", "742.629.2.242")
    Public Shared C010212A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010212A0B9_242", "742.629.2.242")
    Public Shared C010212B0A0_242 As New MapeadorClassifPessoal_ReqFundos("010212B0A0_242", "742.629.1.242")
    Public Shared C010212B0A9_242 As New MapeadorClassifPessoal_ReqFundos("010212B0A9_242", "742.629.1.242")
    Public Shared C010212B0B0_242 As New MapeadorClassifPessoal_ReqFundos("010212B0B0_242", "742.629.2.242")
    Public Shared C010212B0B9_242 As New MapeadorClassifPessoal_ReqFundos("010212B0B9_242", "742.629.2.242")
    Public Shared C010214A0A1_242 As New MapeadorClassifPessoal_ReqFundos("010214A0A1_242", "742.629.1.242")
    Public Shared C010214A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010214A0A9_242", "742.629.1.242")
    Public Shared C010214A0A2_242 As New MapeadorClassifPessoal_ReqFundos("010214A0A2_242", "742.629.1.242")
    Public Shared C010214A000_242 As New MapeadorClassifPessoal_ReqFundos("010214A000_242", "742.629.1.242")
    Public Shared C010214A009_242 As New MapeadorClassifPessoal_ReqFundos("010214A009_242", "742.629.1.242")
    Public Shared C010214B000_242 As New MapeadorClassifPessoal_ReqFundos("010214B000_242", "742.629.2.242")
    Public Shared C010214B009_242 As New MapeadorClassifPessoal_ReqFundos("010214B009_242", "742.629.2.242")
    Public Shared C0103000000_242 As New MapeadorClassifPessoal_ReqFundos("0103000000_242", "")
    Public Shared C010301A0A0_242 As New MapeadorClassifPessoal_ReqFundos("010301A0A0_242", "742.641.1.242")
    Public Shared C010301A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010301A0A9_242", "742.641.1.242")
    Public Shared C010301A0B0_242 As New MapeadorClassifPessoal_ReqFundos("010301A0B0_242", "742.641.2.242")
    Public Shared C010301A0B9_242 As New MapeadorClassifPessoal_ReqFundos("010301A0B9_242", "742.641.2.242")
    Public Shared C010303A000_242 As New MapeadorClassifPessoal_ReqFundos("010303A000_242", "742.623.11.242")
    Public Shared C010303A009_242 As New MapeadorClassifPessoal_ReqFundos("010303A009_242", "742.623.11.242")
    Public Shared C010303B000_242 As New MapeadorClassifPessoal_ReqFundos("010303B000_242", "742.623.12.242")
    Public Shared C010303B009_242 As New MapeadorClassifPessoal_ReqFundos("010303B009_242", "742.623.12.242")
    Public Shared C010303C000_242 As New MapeadorClassifPessoal_ReqFundos("010303C000_242", "742.623.331.242")
    Public Shared C010303C009_242 As New MapeadorClassifPessoal_ReqFundos("010303C009_242", "742.623.331.242")
    Public Shared C010303C0A0_242 As New MapeadorClassifPessoal_ReqFundos("010303C0A0_242", "742.623.331.242")
    Public Shared C010303C0A9_242 As New MapeadorClassifPessoal_ReqFundos("010303C0A9_242", "742.623.331.242")
    Public Shared C010303C0B0_242 As New MapeadorClassifPessoal_ReqFundos("010303C0B0_242", "742.623.332.242")
    Public Shared C010303C0B9_242 As New MapeadorClassifPessoal_ReqFundos("010303C0B9_242", "742.623.332.242")
    Public Shared C010304A000_242 As New MapeadorClassifPessoal_ReqFundos("010304A000_242", "742.623.21.242")
    Public Shared C010304A009_242 As New MapeadorClassifPessoal_ReqFundos("010304A009_242", "742.623.21.242")
    Public Shared C010304B000_242 As New MapeadorClassifPessoal_ReqFundos("010304B000_242", "742.623.22.242")
    Public Shared C010304B009_242 As New MapeadorClassifPessoal_ReqFundos("010304B009_242", "742.623.22.242")
    Public Shared C010305A0AA_242 As New MapeadorClassifPessoal_ReqFundos("010305A0AA_242", "742.642.1.242")
    Public Shared C010305A0A9_242 As New MapeadorClassifPessoal_ReqFundos("010305A0A9_242", "742.642.1.242")
    Public Shared C010305A0AB_242 As New MapeadorClassifPessoal_ReqFundos("010305A0AB_242", "742.642.2.242")
    Public Shared C010305A0F9_242 As New MapeadorClassifPessoal_ReqFundos("010305A0F9_242", "742.642.2.242")
    Public Shared C010305A0BA_242 As New MapeadorClassifPessoal_ReqFundos("010305A0BA_242", "742.643.1.242")
    Public Shared C010305A0D9_242 As New MapeadorClassifPessoal_ReqFundos("010305A0D9_242", "742.643.1.242")
    Public Shared C010305A0BB_242 As New MapeadorClassifPessoal_ReqFundos("010305A0BB_242", "742.643.2.242")
    Public Shared C010305A0E9_242 As New MapeadorClassifPessoal_ReqFundos("010305A0E9_242", "742.643.2.242")
    Public Shared C0103080000_242 As New MapeadorClassifPessoal_ReqFundos("0103080000_242", "742.632.1.242")
    Public Shared C0103080009_242 As New MapeadorClassifPessoal_ReqFundos("0103080009_242", "742.632.1.242")
    Public Shared C010308A000_242 As New MapeadorClassifPessoal_ReqFundos("010308A000_242", "742.632.1.242")
    Public Shared C010308A009_242 As New MapeadorClassifPessoal_ReqFundos("010308A009_242", "742.632.1.242")
    Public Shared C010308B000_242 As New MapeadorClassifPessoal_ReqFundos("010308B000_242", "742.632.2.242")
    Public Shared C010308B009_242 As New MapeadorClassifPessoal_ReqFundos("010308B009_242", "742.632.2.242")
    Public Shared C010309B000_242 As New MapeadorClassifPessoal_ReqFundos("010309B000_242", "742.651.2.242")
    Public Shared C010309B009_242 As New MapeadorClassifPessoal_ReqFundos("010309B009_242", "742.651.2.242")
    Public Shared C010310P0A0_242 As New MapeadorClassifPessoal_ReqFundos("010310P0A0_242", "742.623.321.242")
    Public Shared C010310P0A9_242 As New MapeadorClassifPessoal_ReqFundos("010310P0A9_242", "742.623.321.242")
    Public Shared C010310P0B0_242 As New MapeadorClassifPessoal_ReqFundos("010310P0B0_242", "742.623.322.242")
    Public Shared C010310P0B9_242 As New MapeadorClassifPessoal_ReqFundos("010310P0B9_242", "742.623.322.242")
    Public Shared C010310D0A0_242 As New MapeadorClassifPessoal_ReqFundos("010310D0A0_242", "742.623.311.242")
    Public Shared C010310D0A9_242 As New MapeadorClassifPessoal_ReqFundos("010310D0A9_242", "742.623.311.242")
    Public Shared C010310D0B0_242 As New MapeadorClassifPessoal_ReqFundos("010310D0B0_242", "742.623.312.242")
    Public Shared C010310D0B9_242 As New MapeadorClassifPessoal_ReqFundos("010310D0B9_242", "742.623.312.242")
    Public Shared C010310ACA0_242 As New MapeadorClassifPessoal_ReqFundos("010310ACA0_242", "742.652.1.242")
    Public Shared C010310ACA9_242 As New MapeadorClassifPessoal_ReqFundos("010310ACA9_242", "742.652.1.242")
    Public Shared C010310ACB0_242 As New MapeadorClassifPessoal_ReqFundos("010310ACB0_242", "742.652.2.242")
    Public Shared C010310ACB9_242 As New MapeadorClassifPessoal_ReqFundos("010310ACB9_242", "742.652.2.242")
    ''' <summary>
    ''' As in every group, the two SD keys return "" here.
    ''' </summary>
    Public Shared C010310SDB0_242 As New MapeadorClassifPessoal_ReqFundos("010310SDB0_242", "")
    Public Shared C010310SDB9_242 As New MapeadorClassifPessoal_ReqFundos("010310SDB9_242", "")
    Public Shared C040802B0B0_242 As New MapeadorClassifPessoal_ReqFundos("040802B0B0_242", "742.621.42.242")
    Public Shared C040802B0B9_242 As New MapeadorClassifPessoal_ReqFundos("040802B0B9_242", "742.621.42.242")
    ''' <summary>
    ''' Group for suffix 243. It has the same classifications in the same order as the 111 group,
    ''' with each account differing only in its last segment.
    ''' </summary>
    Public Shared C0100000000_243 As New MapeadorClassifPessoal_ReqFundos("0100000000_243", "")
    Public Shared C0101000000_243 As New MapeadorClassifPessoal_ReqFundos("0101000000_243", "")
    Public Shared C0101030000_243 As New MapeadorClassifPessoal_ReqFundos("0101030000_243", "")
    Public Shared C010103A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010103A0A0_243", "742.621.11.243")
    Public Shared C010103A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010103A0A9_243", "742.621.11.243")
    Public Shared C010103A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010103A0B0_243", "742.621.12.243")
    Public Shared C010103A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010103A0B9_243", "742.621.12.243")
    Public Shared C010104A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010104A0A0_243", "742.621.11.243")
    Public Shared C010104A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010104A0A9_243", "742.621.11.243")
    Public Shared C010104A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010104A0B0_243", "742.621.12.243")
    Public Shared C010104A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010104A0B9_243", "742.621.12.243")
    Public Shared C010105A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010105A0A0_243", "742.621.21.243")
    Public Shared C010105A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010105A0A9_243", "742.621.21.243")
    Public Shared C010105A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010105A0B0_243", "742.621.22.243")
    Public Shared C010105A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010105A0B9_243", "742.621.22.243")
    Public Shared C010106A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010106A0A0_243", "742.621.21.243")
    Public Shared C010106A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010106A0A9_243", "742.621.21.243")
    Public Shared C010106A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010106A0B0_243", "742.621.22.243")
    Public Shared C010106A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010106A0B9_243", "742.621.22.243")
    Public Shared C010108A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010108A0A0_243", "742.631.1.243")
    Public Shared C010108A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010108A0A9_243", "742.631.1.243")
    Public Shared C010108A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010108A0B0_243", "742.631.2.243")
    Public Shared C010108A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010108A0B9_243", "742.631.2.243")
    Public Shared C010109A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010109A0A0_243", "742.621.51.243")
    Public Shared C010109A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010109A0A9_243", "742.621.51.243")
    Public Shared C010109A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010109A0B0_243", "742.621.51.243")
    Public Shared C010109A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010109A0B9_243", "742.621.51.243")
    Public Shared C010112A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010112A0A0_243", "742.622.81.243")
    Public Shared C010112A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010112A0A9_243", "742.622.81.243")
    Public Shared C010113A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010113A0A0_243", "742.622.41.243")
    Public Shared C010113A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010113A0A9_243", "742.622.41.243")
    Public Shared C010113A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010113A0B0_243", "742.622.42.243")
    Public Shared C010113A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010113A0B9_243", "742.622.42.243")
    Public Shared C010114SFA0_243 As New MapeadorClassifPessoal_ReqFundos("010114SFA0_243", "742.624.1.243")
    Public Shared C010114SFA9_243 As New MapeadorClassifPessoal_ReqFundos("010114SFA9_243", "742.624.1.243")
    Public Shared C010114SFB0_243 As New MapeadorClassifPessoal_ReqFundos("010114SFB0_243", "742.624.2.243")
    Public Shared C010114SFB9_243 As New MapeadorClassifPessoal_ReqFundos("010114SFB9_243", "742.624.2.243")
    Public Shared C010114SNA0_243 As New MapeadorClassifPessoal_ReqFundos("010114SNA0_243", "742.625.1.243")
    Public Shared C010114SNA9_243 As New MapeadorClassifPessoal_ReqFundos("010114SNA9_243", "742.625.1.243")
    Public Shared C010114SNB0_243 As New MapeadorClassifPessoal_ReqFundos("010114SNB0_243", "742.625.2.243")
    Public Shared C010114SNB9_243 As New MapeadorClassifPessoal_ReqFundos("010114SNB9_243", "742.625.2.243")
    Public Shared C0102000000_243 As New MapeadorClassifPessoal_ReqFundos("0102000000_243", "")
    Public Shared C010202A000_243 As New MapeadorClassifPessoal_ReqFundos("010202A000_243", "742.622.11.243")
    Public Shared C010202A009_243 As New MapeadorClassifPessoal_ReqFundos("010202A009_243", "742.622.11.243")
    Public Shared C010202B000_243 As New MapeadorClassifPessoal_ReqFundos("010202B000_243", "742.622.12.243")
    Public Shared C010202B009_243 As New MapeadorClassifPessoal_ReqFundos("010202B009_243", "742.622.12.243")
    Public Shared C010205B000_243 As New MapeadorClassifPessoal_ReqFundos("010205B000_243", "742.622.32.243")
    Public Shared C010205B009_243 As New MapeadorClassifPessoal_ReqFundos("010205B009_243", "742.622.32.243")
    Public Shared C010210B000_243 As New MapeadorClassifPessoal_ReqFundos("010210B000_243", "742.622.22.243")
    Public Shared C010210B009_243 As New MapeadorClassifPessoal_ReqFundos("010210B009_243", "742.622.22.243")
    Public Shared C010212A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010212A0A0_243", "742.629.1.243")
    Public Shared C010212A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010212A0A9_243", "742.629.1.243")
    Public Shared C010212A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010212A0B0_243", "742.629.2.243")
    Public Shared C010212A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010212A0B9_243", "742.629.2.243")
    Public Shared C010212B0A0_243 As New MapeadorClassifPessoal_ReqFundos("010212B0A0_243", "742.629.1.243")
    Public Shared C010212B0A9_243 As New MapeadorClassifPessoal_ReqFundos("010212B0A9_243", "742.629.1.243")
    Public Shared C010212B0B0_243 As New MapeadorClassifPessoal_ReqFundos("010212B0B0_243", "742.629.2.243")
    Public Shared C010212B0B9_243 As New MapeadorClassifPessoal_ReqFundos("010212B0B9_243", "742.629.2.243")
    Public Shared C010214A0A1_243 As New MapeadorClassifPessoal_ReqFundos("010214A0A1_243", "742.629.1.243")
    Public Shared C010214A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010214A0A9_243", "742.629.1.243")
    Public Shared C010214A0A2_243 As New MapeadorClassifPessoal_ReqFundos("010214A0A2_243", "742.629.1.243")
    Public Shared C010214A000_243 As New MapeadorClassifPessoal_ReqFundos("010214A000_243", "742.629.1.243")
    Public Shared C010214A009_243 As New MapeadorClassifPessoal_ReqFundos("010214A009_243", "742.629.1.243")
    Public Shared C010214B000_243 As New MapeadorClassifPessoal_ReqFundos("010214B000_243", "742.629.2.243")
    Public Shared C010214B009_243 As New MapeadorClassifPessoal_ReqFundos("010214B009_243", "742.629.2.243")
    Public Shared C0103000000_243 As New MapeadorClassifPessoal_ReqFundos("0103000000_243", "")
    Public Shared C010301A0A0_243 As New MapeadorClassifPessoal_ReqFundos("010301A0A0_243", "742.641.1.243")
    Public Shared C010301A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010301A0A9_243", "742.641.1.243")
    Public Shared C010301A0B0_243 As New MapeadorClassifPessoal_ReqFundos("010301A0B0_243", "742.641.2.243")
    Public Shared C010301A0B9_243 As New MapeadorClassifPessoal_ReqFundos("010301A0B9_243", "742.641.2.243")
    Public Shared C010303A000_243 As New MapeadorClassifPessoal_ReqFundos("010303A000_243", "742.623.11.243")
    Public Shared C010303A009_243 As New MapeadorClassifPessoal_ReqFundos("010303A009_243", "742.623.11.243")
    Public Shared C010303B000_243 As New MapeadorClassifPessoal_ReqFundos("010303B000_243", "742.623.12.243")
    Public Shared C010303B009_243 As New MapeadorClassifPessoal_ReqFundos("010303B009_243", "742.623.12.243")
    Public Shared C010303C000_243 As New MapeadorClassifPessoal_ReqFundos("010303C000_243", "742.623.331.243")
    Public Shared C010303C009_243 As New MapeadorClassifPessoal_ReqFundos("010303C009_243", "742.623.331.243")
    Public Shared C010303C0A0_243 As New MapeadorClassifPessoal_ReqFundos("010303C0A0_243", "742.623.331.243")
    Public Shared C010303C0A9_243 As New MapeadorClassifPessoal_ReqFundos("010303C0A9_243", "742.623.331.243")
    Public Shared C010303C0B0_243 As New MapeadorClassifPessoal_ReqFundos("010303C0B0_243", "742.623.332.243")
    Public Shared C010303C0B9_243 As New MapeadorClassifPessoal_ReqFundos("010303C0B9_243", "742.623.332.243")
    Public Shared C010304A000_243 As New MapeadorClassifPessoal_ReqFundos("010304A000_243", "742.623.21.243")
    Public Shared C010304A009_243 As New MapeadorClassifPessoal_ReqFundos("010304A009_243", "742.623.21.243")
    Public Shared C010304B000_243 As New MapeadorClassifPessoal_ReqFundos("010304B000_243", "742.623.22.243")
    Public Shared C010304B009_243 As New MapeadorClassifPessoal_ReqFundos("010304B009_243", "742.623.22.243")
    Public Shared C010305A0AA_243 As New MapeadorClassifPessoal_ReqFundos("010305A0AA_243", "742.642.1.243")
    Public Shared C010305A0A9_243 As New MapeadorClassifPessoal_ReqFundos("010305A0A9_243", "742.642.1.243")
    Public Shared C010305A0AB_243 As New MapeadorClassifPessoal_ReqFundos("010305A0AB_243", "742.642.2.243")
    Public Shared C010305A0F9_243 As New MapeadorClassifPessoal_ReqFundos("010305A0F9_243", "742.642.2.243")
    Public Shared C010305A0BA_243 As New MapeadorClassifPessoal_ReqFundos("010305A0BA_243", "742.643.1.243")
    Public Shared C010305A0D9_243 As New MapeadorClassifPessoal_ReqFundos("010305A0D9_243", "742.643.1.243")
    Public Shared C010305A0BB_243 As New MapeadorClassifPessoal_ReqFundos("010305A0BB_243", "742.643.2.243")
    Public Shared C010305A0E9_243 As New MapeadorClassifPessoal_ReqFundos("010305A0E9_243", "742.643.2.243")
    Public Shared C0103080000_243 As New MapeadorClassifPessoal_ReqFundos("0103080000_243", "742.632.1.243")
    Public Shared C0103080009_243 As New MapeadorClassifPessoal_ReqFundos("0103080009_243", "742.632.1.243")
    Public Shared C010308A000_243 As New MapeadorClassifPessoal_ReqFundos("010308A000_243", "742.632.1.243")
    Public Shared C010308A009_243 As New MapeadorClassifPessoal_ReqFundos("010308A009_243", "742.632.1.243")
    Public Shared C010308B000_243 As New MapeadorClassifPessoal_ReqFundos("010308B000_243", "742.632.2.243")
    Public Shared C010308B009_243 As New MapeadorClassifPessoal_ReqFundos("010308B009_243", "742.632.2.243")
    Public Shared C010309B000_243 As New MapeadorClassifPessoal_ReqFundos("010309B000_243", "742.651.2.243")
    Public Shared C010309B009_243 As New MapeadorClassifPessoal_ReqFundos("010309B009_243", "742.651.2.243")
    Public Shared C010310P0A0_243 As New MapeadorClassifPessoal_ReqFundos("010310P0A0_243", "742.623.321.243")
    Public Shared C010310P0A9_243 As New MapeadorClassifPessoal_ReqFundos("010310P0A9_243", "742.623.321.243")
    Public Shared C010310P0B0_243 As New MapeadorClassifPessoal_ReqFundos("010310P0B0_243", "742.623.322.243")
    Public Shared C010310P0B9_243 As New MapeadorClassifPessoal_ReqFundos("010310P0B9_243", "742.623.322.243")
    Public Shared C010310D0A0_243 As New MapeadorClassifPessoal_ReqFundos("010310D0A0_243", "742.623.311.243")
    Public Shared C010310D0A9_243 As New MapeadorClassifPessoal_ReqFundos("010310D0A9_243", "742.623.311.243")
    Public Shared C010310D0B0_243 As New MapeadorClassifPessoal_ReqFundos("010310D0B0_243", "742.623.312.243")
    Public Shared C010310D0B9_243 As New MapeadorClassifPessoal_ReqFundos("010310D0B9_243", "742.623.312.243")
    Public Shared C010310ACA0_243 As New MapeadorClassifPessoal_ReqFundos("010310ACA0_243", "742.652.1.243")
    Public Shared C010310ACA9_243 As New MapeadorClassifPessoal_ReqFundos("010310ACA9_243", "742.652.1.243")
    Public Shared C010310ACB0_243 As New MapeadorClassifPessoal_ReqFundos("010310ACB0_243", "742.652.2.243")
    Public Shared C010310ACB9_243 As New MapeadorClassifPessoal_ReqFundos("010310ACB9_243", "742.652.2.243")
    Public Shared C010310SDB0_243 As New MapeadorClassifPessoal_ReqFundos("010310SDB0_243", "")
    Public Shared C010310SDB9_243 As New MapeadorClassifPessoal_ReqFundos("010310SDB9_243", "")
    Public Shared C040802B0B0_243 As New MapeadorClassifPessoal_ReqFundos("040802B0B0_243", "742.621.42.243")
    Public Shared C040802B0B9_243 As New MapeadorClassifPessoal_ReqFundos("040802B0B9_243", "742.621.42.243")


    Public Shared ReadOnly Todos As MapeadorClassifPessoal_ReqFundos() = {C0100000000_111,
C0101000000_111,
C0101030000_111,
C010103A0A0_111,
C010103A0A9_111,
C010103A0B0_111,
C010103A0B9_111,
C010104A0A0_111,
C010104A0A9_111,
C010104A0B0_111,
C010104A0B9_111,
C010105A0A0_111,
C010105A0A9_111,
C010105A0B0_111,
C010105A0B9_111,
C010106A0A0_111,
C010106A0A9_111,
C010106A0B0_111,
C010106A0B9_111,
C010108A0A0_111,
C010108A0A9_111,
C010108A0B0_111,
C010108A0B9_111,
C010109A0A0_111,
C010109A0A9_111,
C010109A0B0_111,
C010109A0B9_111,
C010112A0A0_111,
C010112A0A9_111,
C010113A0A0_111,
C010113A0A9_111,
C010113A0B0_111,
C010113A0B9_111,
C010114SFA0_111,
C010114SFA9_111,
C010114SFB0_111,
C010114SFB9_111,
C010114SNA0_111,
C010114SNA9_111,
C010114SNB0_111,
C010114SNB9_111,
C0102000000_111,
C010202A000_111,
C010202A009_111,
C010202B000_111,
C010202B009_111,
C010205B000_111,
C010205B009_111,
C010210B000_111,
C010210B009_111,
C010212A0A0_111,
C010212A0A9_111,
C010212A0B0_111,
C010212A0B9_111,
C010212B0A0_111,
C010212B0A9_111,
C010212B0B0_111,
C010212B0B9_111,
C010214A0A1_111,
C010214A0A9_111,
C010214A0A2_111,
C010214A000_111,
C010214A009_111,
C010214B000_111,
C010214B009_111,
C0103000000_111,
C010301A0A0_111,
C010301A0A9_111,
C010301A0B0_111,
C010301A0B9_111,
C010303A000_111,
C010303A009_111,
C010303B000_111,
C010303B009_111,
C010303C000_111,
C010303C009_111,
C010304A000_111,
C010304A009_111,
C010304B000_111,
C010304B009_111,
C010305A0AA_111,
C010305A0A9_111,
C010305A0AB_111,
C010305A0F9_111,
C010305A0BA_111,
C010305A0D9_111,
C010305A0BB_111,
C010305A0E9_111,
C0103080000_111,
C0103080009_111,
C010308A000_111,
C010308A009_111,
C010308B000_111,
C010308B009_111,
C010309B000_111,
C010309B009_111,
C010310P0A0_111,
C010310P0A9_111,
C010310P0B0_111,
C010310P0B9_111,
C010310D0A0_111,
C010310D0A9_111,
C010310D0B0_111,
C010310D0B9_111,
C010310ACA0_111,
C010310ACA9_111,
C010310ACB0_111,
C010310ACB9_111,
C010310SDB0_111,
C010310SDB9_111,
C040802B0B0_111,
C040802B0B9_111,
C010303C0A0_111,
C010303C0A9_111,
C010303C0B0_111,
C010303C0B9_111,
C0100000000_123,
C0101000000_123,
C0101030000_123,
C010103A0A0_123,
C010103A0A9_123,
C010103A0B0_123,
C010103A0B9_123,
C010104A0A0_123,
C010104A0A9_123,
C010104A0B0_123,
C010104A0B9_123,
C010105A0A0_123,
C010105A0A9_123,
C010105A0B0_123,
C010105A0B9_123,
C010106A0A0_123,
C010106A0A9_123,
C010106A0B0_123,
C010106A0B9_123,
C010108A0A0_123,
C010108A0A9_123,
C010108A0B0_123,
C010108A0B9_123,
C010109A0A0_123,
C010109A0A9_123,
C010109A0B0_123,
C010109A0B9_123,
C010112A0A0_123,
C010112A0A9_123,
C010113A0A0_123,
C010113A0A9_123,
C010113A0B0_123,
C010113A0B9_123,
C010114SFA0_123,
C010114SFA9_123,
C010114SFB0_123,
C010114SFB9_123,
C010114SNA0_123,
C010114SNA9_123,
C010114SNB0_123,
C010114SNB9_123,
C0102000000_123,
C010202A000_123,
C010202A009_123,
C010202B000_123,
C010202B009_123,
C010205B000_123,
C010205B009_123,
C010210B000_123,
C010210B009_123,
C010212A0A0_123,
C010212A0A9_123,
C010212A0B0_123,
C010212A0B9_123,
C010212B0A0_123,
C010212B0A9_123,
C010212B0B0_123,
C010212B0B9_123,
C010214A0A1_123,
C010214A0A9_123,
C010214A0A2_123,
C010214A000_123,
C010214A009_123,
C010214B000_123,
C010214B009_123,
C0103000000_123,
C010301A0A0_123,
C010301A0A9_123,
C010301A0B0_123,
C010301A0B9_123,
C010303A000_123,
C010303A009_123,
C010303B000_123,
C010303B009_123,
C010303C000_123,
C010303C009_123,
C010304A000_123,
C010304A009_123,
C010304B000_123,
C010304B009_123,
C010305A0AA_123,
C010305A0A9_123,
C010305A0AB_123,
C010305A0F9_123,
C010305A0BA_123,
C010305A0D9_123,
C010305A0BB_123,
C010305A0E9_123,
C0103080000_123,
C0103080009_123,
C010308A000_123,
C010308A009_123,
C010308B000_123,
C010308B009_123,
C010309B000_123,
C010309B009_123,
C010310P0A0_123,
C010310P0A9_123,
C010310P0B0_123,
C010310P0B9_123,
C010310D0A0_123,
C010310D0A9_123,
C010310D0B0_123,
C010310D0B9_123,
C010310ACA0_123,
C010310ACA9_123,
C010310ACB0_123,
C010310ACB9_123,
C010310SDB0_123,
C010310SDB9_123,
C040802B0B0_123,
C040802B0B9_123,
C010303C0A0_123,
C010303C0A9_123,
C010303C0B0_123,
C010303C0B9_123,
C0100000000_242,
C0101000000_242,
C0101030000_242,
C010103A0A0_242,
C010103A0A9_242,
C010103A0B0_242,
C010103A0B9_242,
C010104A0A0_242,
C010104A0A9_242,
C010104A0B0_242,
C010104A0B9_242,
C010105A0A0_242,
C010105A0A9_242,
C010105A0B0_242,
C010105A0B9_242,
C010106A0A0_242,
C010106A0A9_242,
C010106A0B0_242,
C010106A0B9_242,
C010108A0A0_242,
C010108A0A9_242,
C010108A0B0_242,
C010108A0B9_242,
C010109A0A0_242,
C010109A0A9_242,
C010109A0B0_242,
C010109A0B9_242,
C010112A0A0_242,
C010112A0A9_242,
C010113A0A0_242,
C010113A0A9_242,
C010113A0B0_242,
C010113A0B9_242,
C010114SFA0_242,
C010114SFA9_242,
C010114SFB0_242,
C010114SFB9_242,
C010114SNA0_242,
C010114SNA9_242,
C010114SNB0_242,
C010114SNB9_242,
C0102000000_242,
C010202A000_242,
C010202A009_242,
C010202B000_242,
C010202B009_242,
C010205B000_242,
C010205B009_242,
C010210B000_242,
C010210B009_242,
C010212A0A0_242,
C010212A0A9_242,
C010212A0B0_242,
C010212A0B9_242,
C010212B0A0_242,
C010212B0A9_242,
C010212B0B0_242,
C010212B0B9_242,
C010214A0A1_242,
C010214A0A9_242,
C010214A0A2_242,
C010214A000_242,
C010214A009_242,
C010214B000_242,
C010214B009_242,
C0103000000_242,
C010301A0A0_242,
C010301A0A9_242,
C010301A0B0_242,
C010301A0B9_242,
C010303A000_242,
C010303A009_242,
C010303B000_242,
C010303B009_242,
C010303C000_242,
C010303C009_242,
C010304A000_242,
C010304A009_242,
C010304B000_242,
C010304B009_242,
C010305A0AA_242,
C010305A0A9_242,
C010305A0AB_242,
C010305A0F9_242,
C010305A0BA_242,
C010305A0D9_242,
C010305A0BB_242,
C010305A0E9_242,
C0103080000_242,
C0103080009_242,
C010308A000_242,
C010308A009_242,
C010308B000_242,
C010308B009_242,
C010309B000_242,
C010309B009_242,
C010310P0A0_242,
C010310P0A9_242,
C010310P0B0_242,
C010310P0B9_242,
C010310D0A0_242,
C010310D0A9_242,
C010310D0B0_242,
C010310D0B9_242,
C010310ACA0_242,
C010310ACA9_242,
C010310ACB0_242,
C010310ACB9_242,
C010310SDB0_242,
C010310SDB9_242,
C040802B0B0_242,
C040802B0B9_242,
C010303C0A0_242,
C010303C0A9_242,
C010303C0B0_242,
C010303C0B9_242,
C0100000000_243,
C0101000000_243,
C0101030000_243,
C010103A0A0_243,
C010103A0A9_243,
C010103A0B0_243,
C010103A0B9_243,
C010104A0A0_243,
C010104A0A9_243,
C010104A0B0_243,
C010104A0B9_243,
C010105A0A0_243,
C010105A0A9_243,
C010105A0B0_243,
C010105A0B9_243,
C010106A0A0_243,
C010106A0A9_243,
C010106A0B0_243,
C010106A0B9_243,
C010108A0A0_243,
C010108A0A9_243,
C010108A0B0_243,
C010108A0B9_243,
C010109A0A0_243,
C010109A0A9_243,
C010109A0B0_243,
C010109A0B9_243,
C010112A0A0_243,
C010112A0A9_243,
C010113A0A0_243,
C010113A0A9_243,
C010113A0B0_243,
C010113A0B9_243,
C010114SFA0_243,
C010114SFA9_243,
C010114SFB0_243,
C010114SFB9_243,
C010114SNA0_243,
C010114SNA9_243,
C010114SNB0_243,
C010114SNB9_243,
C0102000000_243,
C010202A000_243,
C010202A009_243,
C010202B000_243,
C010202B009_243,
C010205B000_243,
C010205B009_243,
C010210B000_243,
C010210B009_243,
C010212A0A0_243,
C010212A0A9_243,
C010212A0B0_243,
C010212A0B9_243,
C010212B0A0_243,
C010212B0A9_243,
C010212B0B0_243,
C010212B0B9_243,
C010214A0A1_243,
C010214A0A9_243,
C010214A0A2_243,
C010214A000_243,
C010214A009_243,
C010214B000_243,
C010214B009_243,
C0103000000_243,
C010301A0A0_243,
C010301A0A9_243,
C010301A0B0_243,
C010301A0B9_243,
C010303A000_243,
C010303A009_243,
C010303B000_243,
C010303B009_243,
C010303C000_243,
C010303C009_243,
C010304A000_243,
C010304A009_243,
C010304B000_243,
C010304B009_243,
C010305A0AA_243,
C010305A0A9_243,
C010305A0AB_243,
C010305A0F9_243,
C010305A0BA_243,
C010305A0D9_243,
C010305A0BB_243,
C010305A0E9_243,
C0103080000_243,
C0103080009_243,
C010308A000_243,
C010308A009_243,
C010308B000_243,
C010308B009_243,
C010309B000_243,
C010309B009_243,
C010310P0A0_243,
C010310P0A9_243,
C010310P0B0_243,
C010310P0B9_243,
C010310D0A0_243,
C010310D0A9_243,
C010310D0B0_243,
C010310D0B9_243,
C010310ACA0_243,
C010310ACA9_243,
C010310ACB0_243,
C010310ACB9_243,
C010310SDB0_243,
C010310SDB9_243,
C040802B0B0_243,
C040802B0B9_243,
C010303C0A0_243,
C010303C0A9_243,
C010303C0B0_243,
C010303C0B9_243}


#End Region


End Class
