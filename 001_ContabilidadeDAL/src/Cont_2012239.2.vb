' Rewrites the ContaPOC account code of 2017 ledger entries of type RECEITANAOCOBRADA in three
' passes against the Contabilidade connection. Each pass selects M_LancamentoPOC rows joined to
' their M_ReceitasNaoCobradas record. It works out a new code per row from the funding source, the
' revenue classification and, in the last pass, the sector and movement type. It then sends a
' one-row UPDATE by primary key that also stamps ModifiedOn and ModifiedBy. The passes run in
' order, and each SELECT is issued after the previous pass's updates, so later passes see the
' codes already rewritten.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.Logging
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Partial Friend Class Cont_2012239
    Inherits AtualizacaoHelper
    Implements IUpdateBD
 

    ''' <summary>
    ''' ContaTesouro is read only in the third pass, where it picks between paired targets such as
    ''' 7412113 and 7422113. Rows rewritten by the first two passes no longer satisfy those passes'
    ''' filters, because their codes start with 268315# or 72419# afterwards.
    ''' </summary>
    Private Sub AtualizaMovimentosPOCLIquidacao(ContaTesouro As Boolean)

        ' Pass one takes codes starting with the literal 211# for sources 119 and 129019. The
        ' filter also admits source 119 with a 06.05 classification, which the Select below has no
        ' branch for, so such rows keep their code.
        Dim SQLcommand = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento, M_ReceitasNaoCobradas.ClassificacaoReceita " _
        & "FROM M_LancamentoPOC INNER JOIN " _
                 & "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_ReceitaNaoCobrada = M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada " _
        & "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.ContaPOC LIKE '211#%') AND " _
                & "(M_LancamentoPOC.CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (M_ReceitasNaoCobradas.FonteFinanciamento IN (119, 129019)) AND " _
                & "(M_ReceitasNaoCobradas.ClassificacaoReceita IN ('06.03.01.01.10', '06.03.01.01.10.AE', '06.05.01.01.10', '06.05.01.01.10.AE')) "

        Dim dt = MilaLia.Core.SQL.Q(Contabilidade, SQLcommand, MilaLia.Core.SQL.EmptyParam)

        ' Each row of the result is handled and written back inside this loop, one UPDATE per row,
        ' before the next row is looked at.
        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim fonte As Integer = dr.Try("FonteFinanciamento", 0)
            Dim class_ As String = dr.Try("ClassificacaoReceita", "")
            Dim contaPoc As String = dr.Try("ContaPOC", "")
            Dim contaNova As String = ""

            ' Both sources share the 06.03 rule; only 129019 also rewrites the 06.05
            ' classifications.
            Select Case fonte

                Case 119
                    If {"06.03.01.01.10", "06.03.01.01.10.AE"}.Contains(class_) Then
                        contaNova = Replace(contaPoc, "211#", "268315#")
                        ' Normalise-then-append turns either form into the .AE form without
                        ' doubling it. A code holding 06.03.01.01.10.AE first becomes
                        ' 06.03.01.01.10 and then 06.03.01.01.10.AE again. A code holding
                        ' 06.03.01.01.10 is unchanged by the first Replace and gains .AE in the
                        ' second.
                        contaNova = Replace(Replace(contaNova, "06.03.01.01.10.AE", "06.03.01.01.10"), "06.03.01.01.10", "06.03.01.01.10.AE")
                    End If

                Case 129019
                    If {"06.03.01.01.10", "06.03.01.01.10.AE"}.Contains(class_) Then
                        contaNova = Replace(contaPoc, "211#", "268315#")
                        contaNova = Replace(Replace(contaNova, "06.03.01.01.10.AE", "06.03.01.01.10"), "06.03.01.01.10", "06.03.01.01.10.AE")
                    ElseIf {"06.05.01.01.10", "06.05.01.01.10.AE"}.Contains(class_) Then
                        contaNova = Replace(contaPoc, "211#", "268315#")
                        ' The same two-step trick applies to 06.05: both forms end as
                        ' 06.05.01.01.10.AE, never with .AE.AE.
                        contaNova = Replace(Replace(contaNova, "06.05.01.01.10.AE", "06.05.01.01.10"), "06.05.01.01.10", "06.05.01.01.10.AE")
                    End If

            End Select

            ' An empty contaNova means no rule matched, so no UPDATE is sent for this row.
            If contaNova <> "" Then
                ' The new code and _LogVersao are embedded as SQL literals with single quotes
                ' doubled. pk is an Integer, so it is concatenated as plain digits. ModifiedOn
                ' takes the database server's clock through GETDATE(), not the client's.
                Dim updatecommand = "UPDATE M_LancamentoPOC " _
                    & "SET ContaPOC = '" & Replace(contaNova, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(_LogVersao, "'", "''") & "' " _
                    & "WHERE (PK_LancamentoPOC = " & pk & ") "
                MilaLia.Core.SQL.Q(Contabilidade, updatecommand, MilaLia.Core.SQL.EmptyParam)

            End If

        Next


        ' Pass two is limited to sector 25. Rows of sector 24 that carry 72415, 74196 or 74296
        ' therefore reach pass three unchanged, where their own rules handle them.
        SQLcommand = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento, M_ReceitasNaoCobradas.ClassificacaoReceita " _
        & "FROM M_LancamentoPOC INNER JOIN " _
                 & "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_ReceitaNaoCobrada = M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada " _
        & "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (LEFT(M_LancamentoPOC.ContaPOC,5) IN ('72415', '74196', '74296')) AND (M_ReceitasNaoCobradas.FK_SetorASE = 25) AND " _
                & "(M_LancamentoPOC.CodigoTipoLancamento = 'RECEITANAOCOBRADA') "

        dt = MilaLia.Core.SQL.Q(Contabilidade, SQLcommand, MilaLia.Core.SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim contaPoc As String = dr.Try("ContaPOC", "")
            Dim contaNova As String = ""

            ' The branch looks at the first five characters, but each Replace needs a '#' right
            ' after them; for example 74196#... becomes 72419#.... If the sixth character is not
            ' '#', nothing is replaced. contaNova then equals contaPoc and is non-empty, so the
            ' row is written back with its same code and a fresh audit stamp.
            Select Case Microsoft.VisualBasic.Left(contaPoc, 5)
                Case "72415"
                    contaNova = Replace(contaPoc, "72415#", "72419#")
                Case "74196"
                    contaNova = Replace(contaPoc, "74196#", "72419#")
                Case "74296"
                    contaNova = Replace(contaPoc, "74296#", "72419#")
            End Select

            If contaNova <> "" Then
                Dim updatecommand = "UPDATE M_LancamentoPOC " _
                    & "SET ContaPOC = '" & Replace(contaNova, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(_LogVersao, "'", "''") & "' " _
                    & "WHERE (PK_LancamentoPOC = " & pk & ") "
                MilaLia.Core.SQL.Q(Contabilidade, updatecommand, MilaLia.Core.SQL.EmptyParam)

            End If

        Next


        ' Pass three takes any code starting with 7 for six sources. The extra columns FK_SetorASE
        ' and FK_TipoMovimentoFolhaCofreASE feed the nested Select blocks for sources 123019 and
        ' 243019.
        SQLcommand = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento, M_ReceitasNaoCobradas.ClassificacaoReceita, M_ReceitasNaoCobradas.FK_SetorASE, " _
        & "M_ReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASE " _
        & "FROM M_LancamentoPOC INNER JOIN " _
                 & "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_ReceitaNaoCobrada = M_ReceitasNaoCobradas.PK_ReceitaNaoCobrada " _
        & "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (LEFT(M_LancamentoPOC.ContaPOC,1) = '7') AND (M_ReceitasNaoCobradas.FonteFinanciamento IN (123, 123019, 129, 243, 243019, 282)) " _
                & "AND (M_LancamentoPOC.CodigoTipoLancamento = 'RECEITANAOCOBRADA') "

        dt = MilaLia.Core.SQL.Q(Contabilidade, SQLcommand, MilaLia.Core.SQL.EmptyParam)

        For Each dr As DataRow In dt.Rows
            Dim pk As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim contaPoc As String = dr.Try("ContaPOC", "")
            ' contasemhash is the text before the first '#', or the whole code when there is none.
            ' Rules compare it exactly, so 74221#... matches "74221" but 742211#... does not.
            Dim n() As String = Split(contaPoc, "#")
            If n.Length = 0 Then
                Continue For
            End If

            Dim contasemhash As String = n(0)

            Dim fonte As Integer = dr.Try("FonteFinanciamento", 0)
            Dim class_ As String = dr.Try("ClassificacaoReceita", "")
            Dim setor As Integer = dr.Try("FK_SetorASE", 0)
            Dim tipomovimento As Integer = dr.Try("FK_TipoMovimentoFolhaCofreASE", 0)
            Dim contaNova As String = ""

            ' Sources outside the handled cases, and classifications or codes without a rule,
            ' leave contaNova empty, so the row is skipped.
            Select Case fonte

                Case 123

                    Select Case class_
                        Case "02.02.05.01.10"
                            ' The two Ifs test different values of one string, so at most one of
                            ' them can assign contaNova.
                            If contasemhash = "74221" Then
                                ' Replace swaps every occurrence of contasemhash in the full code,
                                ' not only the leading segment; 74221#... becomes 7422112#....
                                contaNova = Replace(contaPoc, contasemhash, "7422112")
                            End If
                            If contasemhash = "74121" Then
                                contaNova = Replace(contaPoc, contasemhash, "7412112")
                            End If

                        Case "06.08.01.99.10"
                            If contasemhash = "7399" Then
                                ' With ContaTesouro set the 741 target is chosen, otherwise the
                                ' 742 one; the same pairing holds for the other If(ContaTesouro,
                                ' ...) targets in this pass.
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7412113", "7422113"))
                            End If
                        Case "06.07.01.01.10"
                            If contasemhash = "7399" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7412114", "7422114"))
                            End If
                        Case "02.02.01.01.10"
                            If contasemhash = "74121" Then
                                contaNova = Replace(contaPoc, contasemhash, "7412111")
                            End If
                            If contasemhash = "74221" Then
                                contaNova = Replace(contaPoc, contasemhash, "7422111")
                            End If

                        Case "04.02.99.99.10"
                            If contasemhash = "7242" Then
                                contaNova = Replace(contaPoc, contasemhash, "72429")
                            End If

                        Case "08.01.99.99.10"
                            If contasemhash = "7439" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7412119", "7422119"))
                            End If

                        Case "06.03.07.01.10"
                            If contasemhash = "728" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7412115", "7422115"))
                            End If

                        Case "07.02.99.99.10"
                            If contasemhash = "711221" Then
                                contaNova = Replace(contaPoc, contasemhash, "7129") 'tiraram o setor
                            End If
                            If contasemhash = "7124" Then
                                contaNova = Replace(contaPoc, contasemhash, "7129") 'tiraram o setor
                            End If

                        Case "06.02.01.01.10"
                            If contasemhash = "788" Then
                                contaNova = Replace(contaPoc, contasemhash, "788121")
                            End If

                        Case "06.01.02.99.10"
                            If contasemhash = "7988" Then
                                contaNova = Replace(contaPoc, contasemhash, "7882")
                            End If

                        Case "07.01.99.99.10"
                            If contasemhash = "71119" Then
                                contaNova = Replace(contaPoc, contasemhash, "71129")
                            End If

                    End Select


                ' Source 123019 nests four levels: classification, then sector, then movement
                ' type, then the code itself. A row that misses at any level keeps contaNova
                ' empty.
                Case 123019

                    Select Case class_

                        Case "07.02.07.01.10"
                            Select Case setor

                                Case 20
                                    Select Case tipomovimento
                                        Case 1
                                            If contasemhash = "74292" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7422211")
                                            End If
                                            If contasemhash = "74192" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7412211")
                                            End If
                                        Case 3
                                            If contasemhash = "711214" Then
                                                contaNova = Replace(contaPoc, contasemhash, "711224")
                                            End If
                                            ' A code already at 711224 is rewritten to itself, so
                                            ' the row still gets an UPDATE that refreshes only
                                            ' ModifiedOn and ModifiedBy.
                                            If contasemhash = "711224" Then
                                                contaNova = Replace(contaPoc, contasemhash, "711224")
                                            End If
                                        ' Movement types 12 and 13 start from the same code 711221
                                        ' but lead to different targets, 7121 and 711223.
                                        Case 12
                                            If contasemhash = "711221" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7121")
                                            End If
                                        Case 13
                                            If contasemhash = "711221" Then
                                                contaNova = Replace(contaPoc, contasemhash, "711223")
                                            End If
                                    End Select


                            End Select

                        Case "06.08.01.99.10"
                            Select Case setor

                                Case 24
                                    Select Case tipomovimento
                                        Case 1
                                            If contasemhash = "74196" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7412214")
                                            End If
                                            If contasemhash = "74296" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7422214")
                                            End If
                                        ' Type 1 picks its target from the code's own 741/742
                                        ' prefix. Type 2 starts from 72415, which carries no such
                                        ' prefix, so the flag decides instead.
                                        Case 2
                                            If contasemhash = "72415" Then
                                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7412214", "7422214"))
                                            End If
                                    End Select

                            End Select

                        Case "07.01.07.01.10"
                            Select Case setor

                                Case 10
                                    Select Case tipomovimento
                                        Case 1
                                            If contasemhash = "74193" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7412212")
                                            End If
                                            If contasemhash = "74293" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7422212")
                                            End If
                                    End Select
                            End Select

                        ' This repeats the type-12 rule of classification 07.02.07.01.10 for
                        ' classification 07.02.99.99.10.
                        Case "07.02.99.99.10"
                            Select Case setor
                                Case 20
                                    Select Case tipomovimento
                                        Case 12
                                            If contasemhash = "711221" Then
                                                contaNova = Replace(contaPoc, contasemhash, "7121")
                                            End If
                                    End Select

                            End Select

                    End Select


                Case 129

                    Select Case class_

                        Case "06.03.01.01.10"
                            If contasemhash = "74151" Then
                                contaNova = Replace(contaPoc, contasemhash, "741511")
                            End If
                            If contasemhash = "74251" Then
                                contaNova = Replace(contaPoc, contasemhash, "742511")
                            End If

                        Case "06.05.01.01.10"
                            If contasemhash = "7432" Then
                                contaNova = Replace(contaPoc, contasemhash, "7431")
                            End If

                    End Select


                Case 243

                    Select Case class_

                        Case "08.02.09.01.10"
                            If contasemhash = "7439" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7413121", "7423121"))
                            End If

                    End Select


                Case 243019

                    Select Case class_

                        Case "06.06.03.01.10"
                            Select Case setor

                                Case 20
                                    Select Case tipomovimento
                                        Case 4
                                            If contasemhash = "711225" Then
                                                ' The source code, sector and movement type are
                                                ' identical in both classifications of source
                                                ' 243019. Only the classification tells
                                                ' 7413121/7423121 here from 741321/742321 below.
                                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "7413121", "7423121"))
                                            End If
                                    End Select
                            End Select

                        Case "08.02.09.01.10"
                            Select Case setor

                                Case 20
                                    Select Case tipomovimento
                                        Case 4
                                            If contasemhash = "711225" Then
                                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "741321", "742321"))
                                            End If
                                    End Select

                            End Select

                    End Select

                Case 282

                    Select Case class_

                        ' Both 7439 and 74141 map to the same flag-chosen target, 741411 or
                        ' 742411.
                        Case "06.09.01.99.10"
                            If contasemhash = "7439" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "741411", "742411"))
                            End If
                            If contasemhash = "74141" Then
                                contaNova = Replace(contaPoc, contasemhash, If(ContaTesouro, "741411", "742411"))
                            End If
                    End Select

            End Select

            ' The write-back matches passes one and two: only a non-empty contaNova produces an
            ' UPDATE, keyed by the row's primary key.
            If contaNova <> "" Then
                Dim updatecommand = "UPDATE M_LancamentoPOC " _
                & "SET ContaPOC = '" & Replace(contaNova, "'", "''") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & Replace(_LogVersao, "'", "''") & "' " _
                & "WHERE (PK_LancamentoPOC = " & pk & ") "
                MilaLia.Core.SQL.Q(Contabilidade, updatecommand, MilaLia.Core.SQL.EmptyParam)
            End If

        Next


    End Sub

End Class
