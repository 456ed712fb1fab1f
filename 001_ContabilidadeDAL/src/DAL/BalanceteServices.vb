' Moves prior-year balances of some financing sources (FF) in a monthly balance list onto a
' successor source, and recalculates a stored monthly balance. Each Check method scans the
' caller's Ldto and splits every matched row in two. A copy keeps the month's requested and spent
' amounts under the old source, and the original row is rewritten to carry only Saldo_AnoAnterior
' under the new source. Rows of the new source are then charged with matching guias from
' LGuiasRepSaldos, and each used guia gets a negated key so later rows skip it. Both lists change
' in place, and the copies are appended to Ldto at the end.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels

Namespace DAL
    Partial Public Class BalanceteService

        ''' <summary>
        ''' Handles the move from FF280/FF243 to FF288 for the "019" sources. It does nothing when
        ''' the FF288 number has no key for the year. Callers must pass mutable lists, since rows
        ''' are rewritten, guia keys are negated and rows are appended.
        ''' </summary>
        Public Sub CheckRubricasPassamFF288_019(Ano As Integer, Ldto As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))
            Dim tsv As New TabelasService
            ' Before 2018 the source names are fixed strings. From 2018 the FF280 name changes and
            ' the FF243 name comes from FFService, so the rows picked by the Where below depend on
            ' the year.
            Dim FF280 As String = "280019"
            Dim FF243 As String = "242019"
            If Ano >= 2018 Then
                FF280 = "282019"
                FF243 = FFService.GetFF_243(Ano, "019")
            End If

            ' Keys are looked up by source number for the year; FK_FF243 is only used for the
            ' pre-2018 relabelling at the end.
            Dim FK_FF243 As Integer = tsv.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_243(Ano, "019"))
            Dim FK_FF288 As Integer = tsv.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_288(Ano, "019"))
            ' A zero key means the target source does not exist for the year, so no row is moved.
            If FK_FF288 = 0 Then Exit Sub

            Dim ColDesejada As String = "Coluna"
            If Ano >= 2018 Then ColDesejada = "Coluna 6"

            Dim Lssaldo As New List(Of DTOBalancete)
            ' New rows are collected in Lssaldo rather than added to Ldto because Ldto is being
            ' enumerated here, and adding to a List during its enumeration throws. Changing
            ' properties of the current row is allowed.
            For Each item In Ldto.Where(Function(x) x.Nome_FonteFinanc = FF280 Or x.Nome_FonteFinanc = FF243)
                If item.Nome_FonteFinanc = FF243 Or item.Nome_FonteFinanc = FF280 Then
                    'Se for >= 2018 nao queremos na coluna 5 Rubricas
                    If Ano >= 2018 And item.Nome_Rubrica = "Coluna 5" Then Continue For
                    'Transitar para outra ff nova
                    Lssaldo.Add(
                            New DTOBalancete(0, item.FK_Rubrica, item.Nome_Rubrica, item.Tipo_Rubrica, item.FK_Atividade, item.Nome_Atividade, item.FK_FonteFinanciamento,
                                             item.Nome_FonteFinanc, 0, 0, 0, 0, item.Requisitado_Mes, item.Requisitado_Mes, item.Dispendido_Mes,
                                             UtilService.Arredonda(item.Requisitado_Mes - item.Dispendido_Mes, 2), False, False))
                    ' The copy above keeps the month's figures under the old source:
                    ' Requisitado_Mes serves as both requested and total, and the balance is
                    ' Requisitado minus Dispendido rounded to 2 places, so 100 and 30.25 give
                    ' 69.75. The original row now only moves Saldo_AnoAnterior to FF288.
                    item.FK_FonteFinanciamento = FK_FF288
                    item.Nome_FonteFinanc = FFService.GetFF_288(Ano, "019")
                    item.Requisitado_Mes = 0
                    item.Total_Mes = item.Saldo_AnoAnterior
                    item.Dispendido_Mes = 0
                    item.Saldo_Transitar = item.Saldo_AnoAnterior
                End If
            Next
            ' Guias are allocated only when at least one row was moved.
            If Lssaldo.Count > 0 Then
                'Para as novas, queremos ir buscar as guias que foram
                Dim LSChaves As New List(Of String)
                'Ir buscar todas as guias descername
                For Each item In Ldto.Where(Function(x) x.FK_FonteFinanciamento = FK_FF288)
                    ' The key joins the rubric, source and activity ids, for example 12##7##3.
                    ' Keeping keys unique means each combination is charged once, even if several
                    ' FF288 rows share it.
                    Dim Sch As String = item.FK_Rubrica & "##" & item.FK_FonteFinanciamento & "##" & item.FK_Atividade
                    If Not LSChaves.Contains(Sch) Then LSChaves.Add(Sch)
                Next
                'Criar as listas todas
                For Each itemch In LSChaves
                    Dim FK_RubricaP As Integer
                    Dim FK_FonteP As Integer
                    Dim FK_Atv As Integer
                    ' Keys are built from integers, so the three parts parse back with CInt.
                    Dim ssch As String() = Split(itemch, "##")
                    FK_RubricaP = CInt(ssch(0))
                    FK_FonteP = CInt(ssch(1))
                    FK_Atv = CInt(ssch(2))

                    ' Only the first row of each key receives guia amounts.
                    Dim ItemBalc = Ldto.FirstOrDefault(Function(x) x.FK_Rubrica = FK_RubricaP And x.FK_FonteFinanciamento = FK_FonteP And x.FK_Atividade = FK_Atv)
                    'Se foi encontrada cria lista final e insere se não tiver inserida
                    If ItemBalc IsNot Nothing Then
                        ' Guias already charged have a key at or below -999 and are skipped, so no
                        ' guia counts against two rows.
                        For Each rowGuia In LGuiasRepSaldos.Where(Function(x) x.PK_NGuiaDescriminiada > -999)
                            Dim RubricaProc = rowGuia.Rubrica
                            ' A guia rubric of 8 characters, such as "06.02.03", gets " 00"
                            ' appended so it can match a longer balance rubric such as "06.02.03
                            ' 00".
                            Dim RubSt8 = Trim(RubricaProc).Length = 8
                            If RubSt8 And Trim(ItemBalc.Nome_Rubrica).Length > 8 Then
                                RubricaProc += " 00"
                            End If
                            ' A guia is charged only when rubric, activity and source name all
                            ' match and its Saldo is not zero. Zero-saldo guias stay available but
                            ' would add nothing.
                            If RubricaProc = ItemBalc.Nome_Rubrica And rowGuia.Actividade = ItemBalc.Nome_Atividade And
                               rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                ' The carried balance is recomputed from Saldo_Inicial after each
                                ' charge: Saldo_Inicial 500 with 120 spent gives 380.
                                ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                ' Multiplying by -999 marks the guia as used. Key 5 becomes -4995
                                ' and key 1 becomes -999, and both fail the > -999 filter.
                                rowGuia.PK_NGuiaDescriminiada *= -999
                            Else
                                ' Material guias with a detailed rubric ("06.02.03 C000",
                                ' "11.02.00 0000", "04.03.01 4239") fall back to the generic row
                                ' ("06.02.03 00", "11.02.00 00", "04.03.01 39") of the same
                                ' activity and source.
                                If ItemBalc.Nome_Rubrica = "06.02.03 00" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "06.02.03 C000" Then
                                    ' The fallback applies only when Ldto has no row for the
                                    ' detailed rubric with this activity and source. When such a
                                    ' row exists, the guia is left for the exact-match test.
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If

                                ElseIf ItemBalc.Nome_Rubrica = "11.02.00 00" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "11.02.00 0000" Then
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If
                                ElseIf ItemBalc.Nome_Rubrica = "04.03.01 39" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "04.03.01 4239" Then
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next

                'No caso de eliminacao da coluna 5
                If Ano < 2018 Then
                    ' Before 2018 the "Coluna 5" rows were copied in the loop but are dropped
                    ' here; from 2018 they were never copied. So in every year that column gets no
                    ' old-source copy.
                    Lssaldo.RemoveAll(Function(x) x.Nome_Rubrica = "Coluna 5")
                End If

                If Lssaldo.Count > 0 Then
                    ' The copies are appended after guias are allocated, so rows under the old
                    ' source names never receive guias here.
                    Ldto.AddRange(Lssaldo)
                End If
            End If
            ' Before 2018 every FF288 row, whether moved or already present, is relabelled with
            ' the FF243 key and name. For those years the carried balance therefore ends up under
            ' FF243.
            If Ano < 2018 Then
                For Each item In Ldto.Where(Function(x) x.FK_FonteFinanciamento = FK_FF288)
                    item.FK_FonteFinanciamento = FK_FF243
                    item.Nome_FonteFinanc = FFService.GetFF_243(Ano, "019")
                Next
            End If
        End Sub

        ''' <summary>
        ''' Does the same move from FF119 to FF113, but without year-based source names, without
        ''' dropping "Coluna 5" and without the final relabelling. It does nothing when FF113 has no
        ''' key for the year.
        ''' </summary>
        Public Sub CheckRubricasPassamFF119(Ano As Integer, Ldto As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))
            Dim tsv As New TabelasService
            Dim FK_FF119 As Integer = tsv.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_119(Ano, ""))
            Dim FK_FF113 As Integer = tsv.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_113(Ano, ""))
            If FK_FF113 = 0 Then Exit Sub

            Dim ColDesejada As String = "Coluna"
            If Ano >= 2018 Then ColDesejada = "Coluna 6"

            Dim Lssaldo As New List(Of DTOBalancete)
            For Each item In Ldto.Where(Function(x) x.FK_FonteFinanciamento = FK_FF119)
                ' If FF119 has no key (0), the Where also picks rows whose key is 0; this check
                ' stops those rows from being moved.
                If item.FK_FonteFinanciamento <> 0 Then
                    'Se for >= 2018 nao queremos na coluna 5 Rubricas
                    If Ano >= 2018 And item.Nome_Rubrica = "Coluna 5" Then Continue For
                    'Transitar para outra ff nova
                    Lssaldo.Add(
                            New DTOBalancete(0, item.FK_Rubrica, item.Nome_Rubrica, item.Tipo_Rubrica, item.FK_Atividade, item.Nome_Atividade, item.FK_FonteFinanciamento,
                                             item.Nome_FonteFinanc, 0, 0, 0, 0, item.Requisitado_Mes, item.Requisitado_Mes, item.Dispendido_Mes,
                                             UtilService.Arredonda(item.Requisitado_Mes - item.Dispendido_Mes, 2), False, False))
                    ' As in the 019 case, the copy keeps the month's figures under FF119, and the
                    ' original row carries only Saldo_AnoAnterior under FF113.
                    item.FK_FonteFinanciamento = FK_FF113
                    item.Nome_FonteFinanc = FFService.GetFF_113(Ano, "")
                    item.Requisitado_Mes = 0
                    item.Total_Mes = item.Saldo_AnoAnterior
                    item.Dispendido_Mes = 0
                    item.Saldo_Transitar = item.Saldo_AnoAnterior
                End If
            Next
            ' Keys and guia charging work as in the method above, over the rows now under FF113.
            If Lssaldo.Count > 0 Then
                'Para as novas, queremos ir buscar as guias que foram
                Dim LSChaves As New List(Of String)
                'Ir buscar todas as guias descername
                For Each item In Ldto.Where(Function(x) x.FK_FonteFinanciamento = FK_FF113)
                    Dim Sch As String = item.FK_Rubrica & "##" & item.FK_FonteFinanciamento & "##" & item.FK_Atividade
                    If Not LSChaves.Contains(Sch) Then LSChaves.Add(Sch)
                Next
                'Criar as listas todas
                For Each itemch In LSChaves
                    Dim FK_RubricaP As Integer
                    Dim FK_FonteP As Integer
                    Dim FK_Atv As Integer
                    Dim ssch As String() = Split(itemch, "##")
                    FK_RubricaP = CInt(ssch(0))
                    FK_FonteP = CInt(ssch(1))
                    FK_Atv = CInt(ssch(2))

                    Dim ItemBalc = Ldto.FirstOrDefault(Function(x) x.FK_Rubrica = FK_RubricaP And x.FK_FonteFinanciamento = FK_FonteP And x.FK_Atividade = FK_Atv)
                    'Se foi encontrada cria lista final e insere se não tiver inserida
                    If ItemBalc IsNot Nothing Then
                        ' The same -999 marker applies, so a guia charged by the other Check
                        ' method stays excluded when both run on the same guia list.
                        For Each rowGuia In LGuiasRepSaldos.Where(Function(x) x.PK_NGuiaDescriminiada > -999)
                            Dim RubricaProc = rowGuia.Rubrica
                            Dim RubSt8 = Trim(RubricaProc).Length = 8
                            If RubSt8 And Trim(ItemBalc.Nome_Rubrica).Length > 8 Then
                                RubricaProc += " 00"
                            End If
                            If RubricaProc = ItemBalc.Nome_Rubrica And rowGuia.Actividade = ItemBalc.Nome_Atividade And
                               rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                rowGuia.PK_NGuiaDescriminiada *= -999
                            Else
                                If ItemBalc.Nome_Rubrica = "06.02.03 00" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "06.02.03 C000" Then
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If

                                ElseIf ItemBalc.Nome_Rubrica = "11.02.00 00" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "11.02.00 0000" Then
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If

                                ElseIf ItemBalc.Nome_Rubrica = "04.03.01 39" AndAlso rowGuia.Rubrica_Material AndAlso RubricaProc = "04.03.01 4239" Then
                                    If Not Ldto.Exists(Function(p) p.Nome_Rubrica = RubricaProc And p.FK_Atividade = FK_Atv And p.FK_FonteFinanciamento = FK_FonteP) Then
                                        If rowGuia.Actividade = ItemBalc.Nome_Atividade And rowGuia.Num_FF = ItemBalc.Nome_FonteFinanc And rowGuia.Saldo <> 0 Then
                                            ItemBalc.Dispendido_Mes += rowGuia.Saldo
                                            ItemBalc.Saldo_Transitar = UtilService.Arredonda(ItemBalc.Saldo_Inicial - ItemBalc.Dispendido_Mes, 2)
                                            rowGuia.PK_NGuiaDescriminiada *= -999
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
                ' The copies are appended in every year, including the "Coluna 5" copies made
                ' before 2018.
                Ldto.AddRange(Lssaldo)
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds a month's balance: the stored one is deleted, recomputed through GetBalancete
        ''' and saved again for the same school, year and month.
        ''' </summary>
        Public Sub RecalculateAndSaveBalancete(IDEscola As Integer, AnoCivil As Integer, Mes As Integer, UsaAse As Boolean, LOG As String)

            Dim PK_Balancete = GetPKBalancete(IDEscola, AnoCivil, Mes)

            Dim DataReuniaoCG As String = ""
            ' The meeting date is read while the stored balance still exists, so it can be passed
            ' back to SaveBalancete after the delete.
            DataReuniaoCG = GetDataReuniaoBalancete(PK_Balancete)

            DeleteBalancete(PK_Balancete, LOG)

            ' The recomputed list goes straight to SaveBalancete, and the same LOG value is passed
            ' to both the delete and the save.
            Dim Ldto = GetBalancete(IDEscola, AnoCivil, Mes, True, UsaAse)
            SaveBalancete(IDEscola, AnoCivil, Mes, DataReuniaoCG, Ldto, LOG, "")

        End Sub

    End Class
End Namespace
