' Reassigns the ContaPOC account codes of M_LancamentoPOC rows with AnoEconomico 2017, in four
' steps that share one Sql string. The first two steps select FCRECCOL5 entries joined to
' M_ReceitasNaoCobradas through FK_FolhaCofre. For each selected row, Select Case tables pick a
' new code from the funding source, the revenue classification and, for some sources, the sector
' and movement type, then issue one UPDATE per primary key. The last two steps each send a batch
' of semicolon-separated UPDATEs that match rows by DescricaoLancamento text instead of the join.
' The per-row steps run first, so rows they move no longer hold the old codes the batches look
' for.
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Partial Friend Class Cont_2012239

    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Runs four remapping steps in sequence; ContaTesouro is read only in the fourth step, where
    ''' it chooses between paired target codes for FCREQMATE entries. The method is Private, so it
    ''' runs only when another member of this partial class calls it.
    ''' </summary>
    Private Sub AtualizaMovimentosPOCFolhaCofre(ContaTesouro As Boolean)

        ' The same variable holds every statement; each step starts with a plain assignment rather
        ' than +=, so no text from the previous step is sent again.
        Dim Sql As String = ""

        ' First step: entries on account '211' whose linked unpaid-revenue row has one of the
        ' listed sources and classifications. Both filter lists mirror the Select Case arms below,
        ' so the query returns only candidates the loop can decide on.
        Sql = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento, M_ReceitasNaoCobradas.ClassificacaoReceita "
        Sql += "FROM  M_LancamentoPOC INNER JOIN "
        Sql += "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_FolhaCofre = M_ReceitasNaoCobradas.FK_FolhaCofre "
        ' The WHERE accepts every pairing of the two source values with the four classifications,
        ' but not every pairing has a target. For example, source 119 with '06.05.01.01.10' passes
        ' this filter, yet the inner Select Case below leaves ContaNova empty, so that row is not
        ' updated.
        Sql += "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (M_LancamentoPOC.ContaPOC = '211') AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCRECCOL5') AND (M_ReceitasNaoCobradas.FonteFinanciamento IN (119, 129019)) AND "
        Sql += "(M_ReceitasNaoCobradas.ClassificacaoReceita IN ('06.03.01.01.10', '06.03.01.01.10.AE', '06.05.01.01.10', '06.05.01.01.10.AE')) "

        ' Values are written into the SQL text, so EmptyParam is passed and the result is read as
        ' a DataTable. If several M_ReceitasNaoCobradas rows share one FK_FolhaCofre, the same
        ' PK_LancamentoPOC appears once per match.
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

        For Each r As DataRow In DT.Rows

            ' Each column is read through DataRows.Try, with a third argument that gives a
            ' fallback of the variable's type (0 or an empty string).
            Dim PK_LancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "PK_LancamentoPOC", 0)
            Dim FonteFinanciamento As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "FonteFinanciamento", 0)
            Dim ClassificacaoReceita As String = MilaLia.Core.Extensions.Data.DataRows.Try(r, "ClassificacaoReceita", "")
            Dim ContaPOC As String = MilaLia.Core.Extensions.Data.DataRows.Try(r, "ContaPOC", "")

            ' An empty ContaNova means no change for this row; the test before the UPDATE relies
            ' on that.
            Dim ContaNova As String = ""

            ' Worked case: source 129019 with '06.05.01.01.10.AE' sets ContaNova to '268315'.
            ' Source 119 reaches '268315' only with the 06.03 classifications. Any other pairing
            ' leaves ContaNova empty.
            Select Case FonteFinanciamento

                Case 119

                    Select Case ClassificacaoReceita
                        Case "06.03.01.01.10", "06.03.01.01.10.AE"
                            ContaNova = "268315"
                    End Select

                Case 129019

                    Select Case ClassificacaoReceita
                        Case "06.03.01.01.10", "06.03.01.01.10.AE"
                            ContaNova = "268315"
                        Case "06.05.01.01.10", "06.05.01.01.10.AE"
                            ContaNova = "268315"
                    End Select

            End Select

            ' Only rows given a target are written. Each write is its own statement keyed by
            ' primary key; it stamps ModifiedOn with the server clock and ModifiedBy with
            ' _LogVersao.
            If ContaNova <> "" Then

                ' The key is an Integer and ContaNova comes from the literals above. Because rows
                ' with the same key can repeat, the key may be updated more than once, always to
                ' the same '268315' in this step.
                Sql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ContaNova & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
                MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

            End If

        Next

        ' Second step: entries whose ContaPOC starts with '251'. It also fetches FK_SetorASE and
        ' FK_TipoMovimentoFolhaCofreASE, because some source arms below are gated on them. The
        ' prefix match is wider than the exact old codes tested in the loop, so most returned rows
        ' may fall through unchanged.
        Sql = "SELECT M_LancamentoPOC.PK_LancamentoPOC, M_LancamentoPOC.ContaPOC, M_ReceitasNaoCobradas.FonteFinanciamento, M_ReceitasNaoCobradas.ClassificacaoReceita, M_ReceitasNaoCobradas.FK_SetorASE, "
        Sql += "M_ReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASE "
        Sql += "FROM M_LancamentoPOC INNER JOIN "
        Sql += "M_ReceitasNaoCobradas ON M_LancamentoPOC.FK_FolhaCofre = M_ReceitasNaoCobradas.FK_FolhaCofre "
        ' The source list must match the outer Case arms. A value here without an arm would be
        ' fetched and then ignored, and an arm for a value not listed here would never run.
        Sql += "WHERE (M_LancamentoPOC.AnoEconomico = 2017) AND (LEFT(M_LancamentoPOC.ContaPOC,3) = '251') AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCRECCOL5') AND (M_ReceitasNaoCobradas.FonteFinanciamento IN (123, 123019, 129, 243, 243019, 282)) "

        DT = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

        ' Each mapping fires only while ContaPOC still equals the listed old code. A row already
        ' moved by an earlier run, or by an earlier duplicate row for the same key in this
        ' DataTable, is therefore not matched by that same mapping again.
        For Each r As DataRow In DT.Rows

            Dim PK_LancamentoPOC As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "PK_LancamentoPOC", 0)
            Dim ContaPOC As String = MilaLia.Core.Extensions.Data.DataRows.Try(r, "ContaPOC", "")
            Dim FonteFinanciamento As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "FonteFinanciamento", 0)
            Dim ClassificacaoReceita As String = MilaLia.Core.Extensions.Data.DataRows.Try(r, "ClassificacaoReceita", "")
            Dim FK_SetorASE As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "FK_SetorASE", 0)
            Dim FK_TipoMovimentoFolhaCofreASE As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(r, "FK_TipoMovimentoFolhaCofreASE", 0)

            Dim ContaNova As String = ""

            ' Lookup is source first, then classification, then an exact test on the current
            ' ContaPOC. Optional sector and movement-type gates apply to 123019 and 243019.
            Select Case FonteFinanciamento

                Case 123

                    Select Case ClassificacaoReceita
                        ' Worked case: source 123, classification '02.02.05.01.10' and ContaPOC
                        ' '25110205' give '251110205'. The same row with ContaPOC '251110205' or
                        ' any other value stays as it is.
                        Case "02.02.05.01.10"

                            If ContaPOC = "25110205" Then
                                ContaNova = "251110205"
                            End If

                        Case "06.08.01.99.10"

                            If ContaPOC = "2511068011" Then
                                ContaNova = "2511106801"
                            End If

                        Case "06.07.01.01.10"

                            If ContaPOC = "251106701" Then
                                ContaNova = "2511106701"
                            End If

                        Case "05.02.01.01.10"

                            If ContaPOC = "251105201" Then
                                ContaNova = "25111052011"
                            End If

                        Case "02.02.01.01.10"

                            If ContaPOC = "25110201" Then
                                ContaNova = "251110201"
                            End If

                        Case "04.02.99.99.10"

                            If ContaPOC = "251104299" Then
                                ContaNova = "2511104299"
                            End If

                        Case "08.01.99.99.10"

                            If ContaPOC = "2511081991" Then
                                ContaNova = "25111081992"
                            End If

                        Case "06.03.07.01.10"

                            If ContaPOC = "2511063071" Then
                                ContaNova = "25111063071"
                            End If

                        ' Two old codes lead to the same target. The two Ifs cannot both be true,
                        ' because ContaPOC cannot equal both strings, so their order does not
                        ' matter.
                        Case "07.02.99.99.10"

                            If ContaPOC = "2511072991" Then
                                ContaNova = "25111072991"
                            End If

                            If ContaPOC = "2511107299" Then
                                ContaNova = "25111072991"
                            End If

                        Case "06.02.01.01.10"

                            If ContaPOC = "251106201" Then
                                ContaNova = "2511106201"
                            End If

                        Case "06.01.02.99.10"

                            If ContaPOC = "251106102" Then
                                ContaNova = "2511106102"
                            End If

                        Case "04.01.99.99.10"

                            If ContaPOC = "251104199" Then
                                ContaNova = "2511104199"
                            End If

                        Case "07.01.99.99.10"

                            If ContaPOC = "251107199" Then
                                ContaNova = "2511107199"
                            End If

                    End Select

                ' Source 123019 adds gates. For '07.02.07.01.10' the row needs sector 20 and a
                ' movement type in {1, 3, 12, 13, 14, 15}. For example, a sector-20 row with type
                ' 2 and ContaPOC '2511072072' is left unchanged.
                Case 123019

                    Select Case ClassificacaoReceita
                        Case "07.02.07.01.10"

                            If FK_SetorASE = 20 Then

                                Select Case FK_TipoMovimentoFolhaCofreASE
                                    Case 1, 3, 12, 13, 14, 15

                                        If ContaPOC = "2511072072" Then
                                            ContaNova = "25111072072"
                                        End If

                                End Select
                            End If

                        ' Requires sector 24 and movement type 1 or 2 before the ContaPOC test.
                        Case "06.08.01.99.10"

                            If FK_SetorASE = 24 Then

                                Select Case FK_TipoMovimentoFolhaCofreASE
                                    Case 1, 2

                                        If ContaPOC = "2511068012" Then
                                            ContaNova = "2511106802"
                                        End If

                                End Select
                            End If

                        ' Requires sector 10 and movement type 1 or 2. Either of two old codes
                        ' maps to '25111071071'.
                        Case "07.01.07.01.10"

                            If FK_SetorASE = 10 Then

                                Select Case FK_TipoMovimentoFolhaCofreASE
                                    Case 1, 2

                                        If ContaPOC = "2511071072" Then
                                            ContaNova = "25111071071"
                                        End If

                                        If ContaPOC = "2511107107" Then
                                            ContaNova = "25111071071"
                                        End If

                                End Select
                            End If

                        ' Narrowest gate in this arm: sector 20 and movement type exactly 12.
                        Case "07.02.99.99.10"

                            If FK_SetorASE = 20 Then

                                If FK_TipoMovimentoFolhaCofreASE = 12 Then

                                    If ContaPOC = "2511072992" Then
                                        ContaNova = "25111172992"
                                    End If
                                End If
                            End If

                        ' Checks the sector (14) but not the movement type. Either old code maps
                        ' to '25111071081'.
                        Case "07.01.08.01.10"

                            If FK_SetorASE = 14 Then

                                If ContaPOC = "2511107108" Then
                                    ContaNova = "25111071081"
                                End If

                                If ContaPOC = "251107108" Then
                                    ContaNova = "25111071081"
                                End If
                            End If

                    End Select

                ' Source 129 has no sector or movement-type gates; only the classification and the
                ' exact old code decide.
                Case 129

                    Select Case ClassificacaoReceita
                        Case "06.03.01.01.10"

                            If ContaPOC = "25110630141" Then
                                ContaNova = "2511106301417"
                            End If

                        Case "06.05.01.01.10"

                            If ContaPOC = "2511065011" Then
                                ContaNova = "25111065014"
                            End If

                    End Select

                ' Under source 243, old code '25110660311' with '08.02.09.01.10' goes to
                ' '251110660321'.
                Case 243

                    Select Case ClassificacaoReceita

                        Case "08.02.09.01.10"

                            If ContaPOC = "25110660311" Then
                                ContaNova = "251110660321"
                            End If

                    End Select

                ' Source 243019 requires sector 20. Two classifications with different old codes
                ' converge on the same target '251110660321'.
                Case 243019

                    Select Case ClassificacaoReceita

                        Case "06.06.03.01.10"

                            If FK_SetorASE = 20 Then

                                If ContaPOC = "25110660311" Then
                                    ContaNova = "251110660321"
                                End If
                            End If

                        Case "08.02.09.01.10"

                            If FK_SetorASE = 20 Then

                                If ContaPOC = "25110660322" Then
                                    ContaNova = "251110660321"
                                End If
                            End If

                    End Select

                ' Source 282 has one mapping and no gates.
                Case 282

                    Select Case ClassificacaoReceita

                        Case "06.09.01.99.10"

                            If ContaPOC = "251106901" Then
                                ContaNova = "25111069011"
                            End If

                    End Select

            End Select

            ' The write has the same shape as in the first step: one statement per key, with the
            ' same audit columns.
            If ContaNova <> "" Then

                Sql = "UPDATE M_LancamentoPOC SET ContaPOC = '" & ContaNova & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (PK_LancamentoPOC = " & PK_LancamentoPOC & ") "
                MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

            End If

        Next

        ' Third step: one batch of UPDATEs for FCRECCOL5 entries. It finds rows by description
        ' text rather than through the join, so it also reaches entries that have no matching
        ' M_ReceitasNaoCobradas row. Each statement repeats an old-to-new pair from the loop,
        ' keyed on a 'FF-<source> »' prefix and the classification in parentheses.
        Sql = "UPDATE M_LancamentoPOC SET ContaPOC = '251110205', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110205') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (DescricaoLancamento LIKE '%(02.02.05.01.10)%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        ' The space and '»' after the source number keep 'FF-123 »%' from matching descriptions
        ' that begin 'FF-123019 »'. So the 123 statements and the 123019 statements select
        ' separate rows.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106801', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511068011') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (DescricaoLancamento LIKE '%(06.08.01.99.10)%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106701', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106701') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (DescricaoLancamento LIKE '%(06.07.01.01.10)%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111052011', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251105201') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (DescricaoLancamento LIKE '%(05.02.01.01.10)%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110201') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (DescricaoLancamento LIKE '%(02.02.01.01.10)%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        ' From here the two LIKE conditions appear in the reverse order. Both are ANDed, so the
        ' result is the same.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511104299', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104299') AND (DescricaoLancamento LIKE '%(04.02.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111081992', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511081991') AND (DescricaoLancamento LIKE '%(08.01.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111063071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511063071') AND (DescricaoLancamento LIKE '%(06.03.07.01.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511072991') AND (DescricaoLancamento LIKE '%(07.02.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511107299') AND (DescricaoLancamento LIKE '%(07.02.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106201') AND (DescricaoLancamento LIKE '%(06.02.01.01.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106102', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106102') AND (DescricaoLancamento LIKE '%(06.01.02.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511104199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104199') AND (DescricaoLancamento LIKE '%(04.01.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511107199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251107199') AND (DescricaoLancamento LIKE '%(07.01.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        ' Statements for 123019 carry no sector or movement-type condition. They can therefore
        ' move a row that the gated loop arm would have left, provided its code and description
        ' match.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111072072', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511072072') AND (DescricaoLancamento LIKE '%(07.02.07.01.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106802', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511068012') AND (DescricaoLancamento LIKE '%(06.08.01.99.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511071072') AND (DescricaoLancamento LIKE '%(07.01.07.01.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111071071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511107107') AND (DescricaoLancamento LIKE '%(07.01.07.01.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111172992', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511072992') AND (DescricaoLancamento LIKE '%(07.02.99.99.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111071081', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251107108') AND (DescricaoLancamento LIKE '%(07.01.08.01.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111071081', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511107108') AND (DescricaoLancamento LIKE '%(07.01.08.01.10)%') AND (DescricaoLancamento LIKE 'FF-123019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106301417', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110630141') AND (DescricaoLancamento LIKE '%(06.03.01.01.10)%') AND (DescricaoLancamento LIKE 'FF-129 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111065014', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511065011') AND (DescricaoLancamento LIKE '%(06.05.01.01.10)%') AND (DescricaoLancamento LIKE 'FF-129 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento LIKE '%(08.02.09.01.10)%') AND (DescricaoLancamento LIKE 'FF-243 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        ' Unlike the matching loop arm, this 243019 statement has no sector-20 condition.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento LIKE '%(06.06.03.01.10)%') AND (DescricaoLancamento LIKE 'FF-243019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660322') AND (DescricaoLancamento LIKE '%(08.02.09.01.10)%') AND (DescricaoLancamento LIKE 'FF-243019 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111069011', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106901') AND (DescricaoLancamento LIKE '%(06.09.01.99.10)%') AND (DescricaoLancamento LIKE 'FF-282 »%') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCRECCOL5'); "

        ' The whole batch goes to the database in a single call, in the order the statements were
        ' appended.
        MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

        ' Fourth step: FCREQMATE entries, matched by exact DescricaoLancamento equality with a
        ' fixed text ending in the classification. Some targets depend on ContaTesouro: True picks
        ' the 741… code and False the 742… code.
        Sql = "UPDATE M_LancamentoPOC SET ContaPOC = '7412112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74121') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' For '02.02.05.01.10', sources '74121' and '74221' each have a fixed target that does not
        ' depend on ContaTesouro.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '7422112', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Worked case: ContaPOC '7399' with the '06.08.01.99.10' description becomes '7412113'
        ' when ContaTesouro is True and '7422113' otherwise. The If operator evaluates only the
        ' chosen branch.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7412113", "7422113") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7399') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.08.01.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7412114", "7422114") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7399') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.07.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' The same source '74221' as two lines above, but with the '02.02.01.01.10' description.
        ' Because both columns are matched, each row meets at most one of the two statements.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7412111", "7422111") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '74221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '72429', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7242') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 04.02.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7412119", "7422119") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7439') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.01.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7412115", "7422115") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '728') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.03.07.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Two different sources, '711221' here and '7124' on the next line, both end at '7129'.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '7129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711221') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '7129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7124') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '788121', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '788') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.02.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '7882', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7988') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.01.02.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '71129', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '71119') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.01.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' The '08.02.09.01.10' description appears again two lines below with source '711225' and
        ' a different flag-chosen target. The ContaPOC condition decides which statement applies.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7413121", "7423121") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '7439') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Source '711225' with the '06.06.03.01.10' description. It shares its flag-chosen targets
        ' with the '7439' statement above.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "7413121", "7423121") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711225') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.06.03.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '" & If(ContaTesouro = True, "741321", "742321") & "', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '711225') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' From here the 251 remaps from the loop are repeated for FCREQMATE entries. They are
        ' keyed only on the exact description, with no source number in the condition, so one
        ' statement covers every source that produces that description.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110205', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110205') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.05.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106801', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511068011') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.08.01.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106701', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106701') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.07.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111052011', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251105201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 05.02.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 02.02.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511104299', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104299') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 04.02.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111081992', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511081991') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.01.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111063071', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511063071') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.03.07.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Only the '2511107299' old code is covered for '07.02.99.99.10' in this step. The
        ' FCRECCOL5 batch also maps '2511072991'.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '25111072991', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '2511107299') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.02.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106201', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106201') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.02.01.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511106102', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251106102') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.01.02.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511104199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251104199') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 04.01.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '2511107199', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '251107199') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 07.01.99.99.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        ' Old code '25110660311' appears in two statements, distinguished only by the
        ' classification in the description.
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660311') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 06.06.03.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "
        Sql += "UPDATE M_LancamentoPOC SET ContaPOC = '251110660321', ModifiedOn = GETDATE(), ModifiedBy = '" & _LogVersao & "' WHERE (ContaPOC = '25110660322') AND (DescricaoLancamento = 'Folha Cofre Registo Requisição Material - 08.02.09.01.10') AND (AnoEconomico = 2017) AND (CodigoTipoLancamento = 'FCREQMATE'); "

        ' The fourth batch is sent in one call; after it the method returns and nothing is read
        ' back.
        MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)

    End Sub

End Class
