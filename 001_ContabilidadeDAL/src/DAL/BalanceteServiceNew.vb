' Moves budget-balance rows into the 095 or 096 variant of funding source 121, then charges guide
' balances against them. Each method copies every "Coluna 6" row that has a funding source,
' keeping the copy under the original source. It then moves the original row to the 121 source and
' resets it to the prior-year balance. Rows under the 121, 123 and 129 sources of the same variant
' are then charged with matching guides from LGuiasRepSaldos, and each guide is marked as consumed
' by rescaling its key. Both lists are changed in place, and the two methods differ only in the
' variant code.
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports TribunalContasModels
Imports ContabilidadeDAL.DAL

Namespace DAL
Partial Public Class BalanceteServiceNew

    ''' <summary>
    ''' Ano selects the year for every funding-source lookup. Rows in Ldto and guides in
    ''' LGuiasRepSaldos are mutated in place. A guide with a positive key that is consumed here is
    ''' skipped by any later pass over the same guide list.
    ''' </summary>
    Public Sub CheckRubricasPassamFF121_095(Ano As Integer, Ldto As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))

        Dim svcT As New TabelasService
        ' Each lookup turns the funding-source number built for the year into its primary key. The
        ' 123 and 129 keys only widen the set of rows that are charged later.
        Dim Fonte123_095 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, "095"))
        Dim Fonte129_095 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_129(Ano, "095"))
        Dim Fonte121_095 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_121(Ano, "095"))

        ' A 121 key of 0 ends the method before anything is copied, moved or charged.
        If (Fonte121_095 = 0) Then Exit Sub

        Dim NomeColuna As String = "Coluna 6"
        Dim LSaldosFF121 As New List(Of DTOBalancete)

        ' The query is deferred, but the loop only changes properties of existing rows, so Ldto
        ' itself is not altered while it is enumerated.
        For Each RubSaldos In (From x In Ldto Where x.Nome_Rubrica = NomeColuna)
            ' Rows without a funding source get no copy and keep their values.
            If RubSaldos.FK_FonteFinanciamento = 0 Then Continue For
            If RubSaldos.Nome_Rubrica = "Coluna 5" Then Continue For
            ' The copy keeps the row's original funding source. It carries the month's requested
            ' value (passed twice), the spent value and their difference passed through Arredonda
            ' with 2.
            LSaldosFF121.Add(New DTOBalancete(0, RubSaldos.FK_Rubrica, RubSaldos.Nome_Rubrica, RubSaldos.Tipo_Rubrica, RubSaldos.FK_Atividade, RubSaldos.Nome_Atividade, RubSaldos.FK_FonteFinanciamento, RubSaldos.Nome_FonteFinanc, 0, 0, 0, 0, RubSaldos.Requisitado_Mes, RubSaldos.Requisitado_Mes, RubSaldos.Dispendido_Mes, UtilService.Arredonda(RubSaldos.Requisitado_Mes - RubSaldos.Dispendido_Mes, 2), False, False))

            ' The original row moves to the 121 source with nothing requested or spent this month.
            ' Its month total and carried balance both equal the prior-year balance.
            RubSaldos.FK_FonteFinanciamento = Fonte121_095
            ' The name is updated along with the key because guides are matched on Num_FF against
            ' this name.
            RubSaldos.Nome_FonteFinanc = FFService.GetFF_121(Ano, "095")
            RubSaldos.Requisitado_Mes = 0
            RubSaldos.Total_Mes = RubSaldos.Saldo_AnoAnterior
            RubSaldos.Dispendido_Mes = 0
            RubSaldos.Saldo_Transitar = RubSaldos.Saldo_AnoAnterior
        Next

        ' Charging runs only when at least one row was moved.
        If LSaldosFF121.Count > 0 Then
            Dim LKRubricasPassamFF121 As New List(Of String)
            ' Moved rows now hold the 121 key, so they are gathered here along with rows already
            ' under 121, 123 or 129.
            For Each RubSaldos In (From x In Ldto Where x.FK_FonteFinanciamento = Fonte121_095 Or x.FK_FonteFinanciamento = Fonte123_095 Or x.FK_FonteFinanciamento = Fonte129_095)
                ' Rubrica 12, source 340 and activity 5 give "12##340##5". The Contains check
                ' keeps each triple once.
                Dim ChaveRubrica As String = RubSaldos.FK_Rubrica & "##" & RubSaldos.FK_FonteFinanciamento & "##" & RubSaldos.FK_Atividade

                If (LKRubricasPassamFF121.Contains(ChaveRubrica) = False) Then LKRubricasPassamFF121.Add(ChaveRubrica)
            Next

            For Each ChaveRubrica In LKRubricasPassamFF121
                Dim Campos() As String = Split(ChaveRubrica, "##")

                ' Splitting restores the three integer keys. The lookup below takes the first row
                ' with that triple, so only that row receives charges.
                Dim FKRubrica As Int32 = CInt(Campos(0))
                Dim FKFF As Int32 = CInt(Campos(1))
                Dim FKAtividade As Int32 = CInt(Campos(2))

                Dim rubacusa As DTOBalancete = (From x As DTOBalancete In Ldto Where x.FK_Rubrica = FKRubrica _
                                                                                And x.FK_Atividade = FKAtividade _
                                                                                And x.FK_FonteFinanciamento = FKFF).FirstOrDefault

                If Not rubacusa Is Nothing Then

                    ' The filter is re-evaluated for each row, so guides consumed for an earlier
                    ' row are skipped. Multiplying a positive key by -999 gives -999 or less, for
                    ' example 3 becomes -2997.
                    For Each Guia In (From egr As DTOGuiaDescSaldos In LGuiasRepSaldos Where egr.PK_NGuiaDescriminiada > -999)

                        Dim Rubrica = Guia.Rubrica
                        ' A guide code of 8 characters such as "06.02.03" becomes "06.02.03 00"
                        ' when the row's name is longer than 8, so the short and long forms
                        ' compare equal.
                        If Trim(Rubrica).Length = 8 And Trim(rubacusa.Nome_Rubrica).Length > 8 Then Rubrica = Rubrica & " 00"
                        ' A direct match needs the same code, activity name and funding-source
                        ' number, plus a non-zero balance. Saldo_Transitar is recomputed from
                        ' Saldo_Inicial: with 500 initial, 120 spent and a guide of 30, spent
                        ' becomes 150 and 350 is carried.
                        If Rubrica = rubacusa.Nome_Rubrica _
                                    And (Guia.Actividade = rubacusa.Nome_Atividade) _
                                    And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                    And Guia.Saldo <> 0 Then

                            rubacusa.Dispendido_Mes += Guia.Saldo
                            rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                            Guia.PK_NGuiaDescriminiada *= -999

                        ElseIf rubacusa.FK_Rubrica = 7 AndAlso Guia.FK_Rubrica = 7 Then
                            If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                    And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                    And Guia.Saldo <> 0 Then

                                rubacusa.Dispendido_Mes += Guia.Saldo
                                rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                Guia.PK_NGuiaDescriminiada *= -999
                            End If

                        ElseIf rubacusa.Nome_Rubrica = "06.02.03 00" AndAlso Guia.Rubrica_Material AndAlso Rubrica = "06.02.03 C000" Then
                            If Not Ldto.Exists(Function(x1 As DTOBalancete) (x1.Nome_Rubrica = Rubrica AndAlso x1.FK_Atividade = FKAtividade AndAlso x1.FK_FonteFinanciamento = FKFF)) Then
                                If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                        And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                        And Guia.Saldo <> 0 Then
                                    rubacusa.Dispendido_Mes += Guia.Saldo
                                    rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                    Guia.PK_NGuiaDescriminiada *= -999
                                End If
                            End If
                        ElseIf rubacusa.Nome_Rubrica = "11.02.00 00" AndAlso Guia.Rubrica_Material AndAlso Rubrica = "11.02.00 0000" Then
                            If Not Ldto.Exists(Function(x1 As DTOBalancete) (x1.Nome_Rubrica = "11.02.00 C000" AndAlso x1.FK_Atividade = FKAtividade AndAlso x1.FK_FonteFinanciamento = FKFF)) Then
                                If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                        And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                        And Guia.Saldo <> 0 Then
                                    rubacusa.Dispendido_Mes += Guia.Saldo
                                    rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                    Guia.PK_NGuiaDescriminiada *= -999
                                End If
                            End If
                        End If
                    Next
                End If

            Next

            ' The copies are appended only after every enumeration of Ldto has ended, because
            ' adding to a List inside For Each throws. They keep their original source, so none of
            ' them was charged above.
            Ldto.AddRange(LSaldosFF121)
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the 095 variant, with every funding-source number built from "096".
    ''' </summary>
    Public Sub CheckRubricasPassamFF121_096(Ano As Integer, Ldto As List(Of DTOBalancete), LGuiasRepSaldos As List(Of DTOGuiaDescSaldos))

        Dim svcT As New TabelasService
        Dim Fonte123_096 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, "096"))
        Dim Fonte129_096 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_129(Ano, "096"))
        Dim Fonte121_096 = svcT.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_121(Ano, "096"))

        ' With no 121/096 key for the year, the lists are left untouched.
        If (Fonte121_096 = 0) Then Exit Sub

        Dim NomeColuna As String = "Coluna 6"
        Dim LSaldosFF121 As New List(Of DTOBalancete)

        For Each RubSaldos In (From x In Ldto Where x.Nome_Rubrica = NomeColuna)
            ' As in the 095 variant, a row with no funding source gets no copy and keeps its
            ' values.
            If RubSaldos.FK_FonteFinanciamento = 0 Then Continue For
            If RubSaldos.Nome_Rubrica = "Coluna 5" Then Continue For
            LSaldosFF121.Add(New DTOBalancete(0, RubSaldos.FK_Rubrica, RubSaldos.Nome_Rubrica, RubSaldos.Tipo_Rubrica, RubSaldos.FK_Atividade, RubSaldos.Nome_Atividade, RubSaldos.FK_FonteFinanciamento, RubSaldos.Nome_FonteFinanc, 0, 0, 0, 0, RubSaldos.Requisitado_Mes, RubSaldos.Requisitado_Mes, RubSaldos.Dispendido_Mes, UtilService.Arredonda(RubSaldos.Requisitado_Mes - RubSaldos.Dispendido_Mes, 2), False, False))

            ' Moved rows take the 096 key and name, so guides numbered with that source can match
            ' below.
            RubSaldos.FK_FonteFinanciamento = Fonte121_096
            RubSaldos.Nome_FonteFinanc = FFService.GetFF_121(Ano, "096")
            RubSaldos.Requisitado_Mes = 0
            RubSaldos.Total_Mes = RubSaldos.Saldo_AnoAnterior
            RubSaldos.Dispendido_Mes = 0
            RubSaldos.Saldo_Transitar = RubSaldos.Saldo_AnoAnterior
        Next

        If LSaldosFF121.Count > 0 Then
            Dim LKRubricasPassamFF121 As New List(Of String)
            For Each RubSaldos In (From x In Ldto Where x.FK_FonteFinanciamento = Fonte121_096 Or x.FK_FonteFinanciamento = Fonte123_096 Or x.FK_FonteFinanciamento = Fonte129_096)
                ' The triple key deduplicates rows so each combination is charged through one row.
                Dim ChaveRubrica As String = RubSaldos.FK_Rubrica & "##" & RubSaldos.FK_FonteFinanciamento & "##" & RubSaldos.FK_Atividade

                If (LKRubricasPassamFF121.Contains(ChaveRubrica) = False) Then LKRubricasPassamFF121.Add(ChaveRubrica)
            Next

            For Each ChaveRubrica In LKRubricasPassamFF121
                Dim Campos() As String = Split(ChaveRubrica, "##")

                Dim FKRubrica As Int32 = CInt(Campos(0))
                Dim FKFF As Int32 = CInt(Campos(1))
                Dim FKAtividade As Int32 = CInt(Campos(2))

                ' Only the first row with the triple is looked up and charged.
                Dim rubacusa As DTOBalancete = (From x As DTOBalancete In Ldto Where x.FK_Rubrica = FKRubrica _
                                                                                And x.FK_Atividade = FKAtividade _
                                                                                And x.FK_FonteFinanciamento = FKFF).FirstOrDefault

                If Not rubacusa Is Nothing Then

                    ' Consumed guides, including those consumed by an earlier call on the same
                    ' list, are excluded by this filter.
                    For Each Guia In (From egr As DTOGuiaDescSaldos In LGuiasRepSaldos Where egr.PK_NGuiaDescriminiada > -999)

                        Dim Rubrica = Guia.Rubrica
                        ' The 8-character guide code is padded with " 00" to compare with longer
                        ' row names.
                        If Trim(Rubrica).Length = 8 And Trim(rubacusa.Nome_Rubrica).Length > 8 Then Rubrica = Rubrica & " 00"
                        If Rubrica = rubacusa.Nome_Rubrica _
                                    And (Guia.Actividade = rubacusa.Nome_Atividade) _
                                    And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                    And Guia.Saldo <> 0 Then

                            rubacusa.Dispendido_Mes += Guia.Saldo
                            rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                            Guia.PK_NGuiaDescriminiada *= -999

                        ElseIf rubacusa.FK_Rubrica = 7 AndAlso Guia.FK_Rubrica = 7 Then
                            If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                    And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                    And Guia.Saldo <> 0 Then

                                rubacusa.Dispendido_Mes += Guia.Saldo
                                rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                Guia.PK_NGuiaDescriminiada *= -999
                            End If

                        ElseIf rubacusa.Nome_Rubrica = "06.02.03 00" AndAlso Guia.Rubrica_Material AndAlso Rubrica = "06.02.03 C000" Then
                            ' The fallback applies only when no "06.02.03 C000" row exists for
                            ' this activity and source.
                            If Not Ldto.Exists(Function(x1 As DTOBalancete) (x1.Nome_Rubrica = Rubrica AndAlso x1.FK_Atividade = FKAtividade AndAlso x1.FK_FonteFinanciamento = FKFF)) Then
                                If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                        And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                        And Guia.Saldo <> 0 Then
                                    rubacusa.Dispendido_Mes += Guia.Saldo
                                    rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                    Guia.PK_NGuiaDescriminiada *= -999
                                End If
                            End If
                        ElseIf rubacusa.Nome_Rubrica = "11.02.00 00" AndAlso Guia.Rubrica_Material AndAlso Rubrica = "11.02.00 0000" Then
                            ' The "11.02.00 00" row is charged only when no "11.02.00 C000" row
                            ' exists for this activity and source.
                            If Not Ldto.Exists(Function(x1 As DTOBalancete) (x1.Nome_Rubrica = "11.02.00 C000" AndAlso x1.FK_Atividade = FKAtividade AndAlso x1.FK_FonteFinanciamento = FKFF)) Then
                                If (Guia.Actividade = rubacusa.Nome_Atividade) _
                                        And (Guia.Num_FF = rubacusa.Nome_FonteFinanc) _
                                        And Guia.Saldo <> 0 Then
                                    rubacusa.Dispendido_Mes += Guia.Saldo
                                    rubacusa.Saldo_Transitar = UtilService.Arredonda(rubacusa.Saldo_Inicial - rubacusa.Dispendido_Mes, 2)
                                    Guia.PK_NGuiaDescriminiada *= -999
                                End If
                            End If
                        End If
                    Next
                End If

            Next

            ' The copies are appended after all loops over Ldto have finished, still under their
            ' original funding sources.
            Ldto.AddRange(LSaldosFF121)
        End If
    End Sub
End Class
End Namespace
