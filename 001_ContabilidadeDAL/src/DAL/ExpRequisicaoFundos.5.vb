' Builds the per-employee requisition lines for entity contributions on staff costs.
' FillLinhasRubricasEntidade reads three lists of file lines (CGA, ADSE and SS), keeping only
' those of one PKPessoal. It sums their amounts per funding source into current-year and
' prior-year buckets, and lets a negative prior-year total reduce the matching current-year total
' through CheckRubricaAnosAnteriorNegativa. It then appends DReqLinha entries to the caller's
' LRub, but only for the funding source given in FF. getActiv wraps an activity and an amount in a
' PAct.
Imports TribunalContasModels
Namespace DAL
Partial Public Class ExpRequisicaoFundos

#Region "Documentos de Pessoal"

    ''' <summary>
    ''' Each of the three blocks below reuses the same code and value variables, so every block must
    ''' reset them before it starts. Lines are appended to LRub, which the caller owns, in this
    ''' order: CGA, ADSE, SS. Within each block, current-year lines come before prior-year lines.
    ''' </summary>
    Private Sub FillLinhasRubricasEntidade(Ano As Integer, Mes As Integer, Atividade As Integer, Docente As Boolean, PKPessoal As Integer, LFichADSE As List(Of InovarServices.DALDTOs.DTOLinhaFicheiroADSE),
                                           LFichCGA As List(Of InovarServices.DALDTOs.DTOLinhaFicheiroCGA), LFichSS As List(Of InovarServices.DALDTOs.DTOLinhaFicheiroSS),
                                           LRub As List(Of EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha), FF As String)
        Dim CodRub01 As String = ""
        Dim CodRub02 As String = ""
        ' Val01, Val02 and Val04 hold current-year totals for the 111, 243 and 123 sources. Val03,
        ' Val05 and Val06 hold the prior-year totals for the same three sources.
        Dim Val01 As Double = 0
        Dim Val02 As Double = 0
        Dim Val03 As Double = 0
        Dim Val04 As Double = 0
        Dim Val05 As Double = 0
        Dim Val06 As Double = 0

        ' CodRub01 receives the current-year totals and CodRub02 the prior-year ones. The pair is
        ' chosen by Docente.
        If Docente Then
            CodRub01 = "010305A0AA" ' cga
            CodRub02 = "010305A0A9" 'cga
        Else
            CodRub01 = "010305A0AB" 'cga
            CodRub02 = "010305A0F9" 'cga
        End If
        ' A line whose effect date falls in a year before Ano goes to the prior-year buckets. Any
        ' line dated in Ano or later counts as current.
        For Each Lin3 As InovarServices.DALDTOs.DTOLinhaFicheiroCGA In LFichCGA.Where(Function(x) x.PKPessoal = PKPessoal)
            If CDateMinha(Lin3.Data_Efeito).Year < Ano Then
                ' Contains is tested separately for each source. A line whose Fonte_Financiamento
                ' holds several source codes therefore adds to several buckets.
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val03 += Lin3.Contribuicao_111
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val06 += Lin3._Contribuicao123
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val05 += Lin3.Contribuicao_242
            Else
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val01 += Lin3.Contribuicao_111
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val04 += Lin3._Contribuicao123
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val02 += Lin3.Contribuicao_242
            End If
        Next
        ' Netting must happen before emission, because it can move amounts between the two rubrics
        ' or zero them.
        CheckRubricaAnosAnteriorNegativa(Val03, Val01)
        CheckRubricaAnosAnteriorNegativa(Val06, Val04)
        CheckRubricaAnosAnteriorNegativa(Val05, Val02)
        ' Only buckets belonging to FF are emitted, and totals that round to zero at 2 decimals
        ' are skipped.
        If FF = FFService.GetFF_111(Ano, "") Then
            If Arredonda(Val01, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val01, 2)))
        End If
        ' For source 123, FF is accepted if it matches the code built either with month 0 or with
        ' Mes. The summing loop itself only matches the Mes form.
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val04, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val04, 2)))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val02, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val02, 2)))
        End If
        If FF = FFService.GetFF_111(Ano, "") Then
            If Arredonda(Val03, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val03, 2)))
        End If
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val06, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val06, 2)))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val05, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val05, 2)))
        End If


        ' This reset is required. Without it, the CGA totals would be added again under the ADSE
        ' rubric codes.
        CodRub01 = ""
        CodRub02 = ""
        Val01 = 0
        Val02 = 0
        Val03 = 0
        Val04 = 0
        Val05 = 0
        Val06 = 0

        If Docente Then
            CodRub01 = "010301A0A0" ' adse
            CodRub02 = "010301A0A9" 'adse
        Else
            CodRub01 = "010301A0B0" 'adse
            CodRub02 = "010301A0B9" 'adse
        End If

        For Each Lin3 As InovarServices.DALDTOs.DTOLinhaFicheiroADSE In LFichADSE.Where(Function(x) x.PKPessoal = PKPessoal)
            ' The year is taken from the first four characters of AnoMes_Reporte. CInt throws if
            ' those characters are not numeric.
            If CInt(Mid(Lin3.AnoMes_Reporte, 1, 4)) < Ano Then
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val03 += Lin3.Contrib111_Valor
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val06 += Lin3.Contrib123_Valor
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val05 += Lin3.Contrib242_Valor
            Else
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val01 += Lin3.Contrib111_Valor
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val04 += Lin3.Contrib123_Valor
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val02 += Lin3.Contrib242_Valor
            End If
        Next
        CheckRubricaAnosAnteriorNegativa(Val03, Val01)
        CheckRubricaAnosAnteriorNegativa(Val06, Val04)
        CheckRubricaAnosAnteriorNegativa(Val05, Val02)
        If FF = FFService.GetFF_111(Ano, "") Then
            If Arredonda(Val01, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val01, 2)))
        End If
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val04, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val04, 2)))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val02, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Arredonda(Val02, 2)))
        End If

        If FF = FFService.GetFF_111(Ano, "") Then
            If Arredonda(Val03, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val03, 2)))
        End If
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val06, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val06, 2)))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val05, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Arredonda(Val05, 2)))
        End If


        CodRub01 = ""
        CodRub02 = ""
        Val01 = 0
        Val02 = 0
        Val03 = 0
        Val04 = 0
        Val05 = 0
        Val06 = 0
        ' Val08 receives the entity rate as a fraction. It is overwritten for each SS line, so the
        ' rate of the last non-skipped line applies to every total. If no line qualifies, it stays
        ' 0 and all SS totals become 0.
        Dim Val08 As Double = 0 'ss
        If Docente Then
            CodRub01 = "010305A0BA" ' ss adse
            CodRub02 = "010305A0D9" 'ss adse
        Else
            CodRub01 = "010305A0BB" 'ss adse
            CodRub02 = "010305A0E9" 'ss adse
        End If
        For Each Lin3 As InovarServices.DALDTOs.DTOLinhaFicheiroSS In LFichSS.Where(Function(x) x.PKPessoal = PKPessoal)
            ' Lines with an empty reference period are dropped before the rate is read, so they
            ' affect neither the sums nor Val08.
            If Lin3.AnoMes_Referencia = "" Then Continue For
            ' Example: Taxa_Entidade 23.75 gives 0.2375. A summed remuneration of 1000 then yields
            ' 237.5.
            Dim PercEmp As Double = Lin3.Taxa_Entidade / 100
            Val08 = PercEmp
            If CInt(Mid(Lin3.AnoMes_Referencia, 1, 4)) < Ano Then
                ' Unlike the CGA and ADSE blocks, SS sums remuneration, not contributions. A "-"
                ' in Sinal_Remuneracao subtracts the amount, and any other value adds it.
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val03 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_111
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val06 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_123
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val05 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_242
            Else
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_111(Ano, "")) Then Val01 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_111
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")) Then Val04 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_123
                If Lin3.Fonte_Financiamento.Contains(FFService.GetFF_243(Ano, "")) Then Val02 += If(Lin3.Sinal_Remuneracao = "-", -1, 1) * Lin3.Remuneracao_242
            End If
        Next

        ' The rate is applied to the summed remuneration and rounded here. The netting that
        ' follows therefore works on contribution amounts, not remuneration.
        Val01 = Arredonda(Val01 * Val08, 2)
        Val04 = Arredonda(Val04 * Val08, 2)
        Val02 = Arredonda(Val02 * Val08, 2)

        Val03 = Arredonda(Val03 * Val08, 2)
        Val06 = Arredonda(Val06 * Val08, 2)
        Val05 = Arredonda(Val05 * Val08, 2)

        CheckRubricaAnosAnteriorNegativa(Val03, Val01)
        CheckRubricaAnosAnteriorNegativa(Val06, Val04)
        CheckRubricaAnosAnteriorNegativa(Val05, Val02)
        If FF = FFService.GetFF_111(Ano, "") Then
            ' The values were already rounded above, so they are passed as they are.
            If Arredonda(Val01, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Val01))
        End If
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val04, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Val04))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val02, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub01, Atividade, Val02))
        End If


        If FF = FFService.GetFF_111(Ano, "") Then
            If Arredonda(Val03, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Val03))
        End If
        If FF = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") OrElse FF = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") Then
            If Arredonda(Val06, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Val06))
        End If
        If FF = FFService.GetFF_243(Ano, "") Then
            If Arredonda(Val05, 2) <> 0 Then LRub.Add(New EXP_POCE.JS_DetalheReqFundosPessoal.DReqLinha(CodRub02, Atividade, Val05))
        End If


    End Sub

    ''' <summary>
    ''' Both arguments are ByRef, so the caller's prior-year and current-year totals change in
    ''' place. Nothing happens unless the prior-year value is negative and the current-year value
    ''' positive. Example: Valor09 -10, Valor 25 gives Valor 15, Valor09 0. Valor09 -30, Valor 25
    ''' gives -5, which is clamped to 0, and the excess 5 is discarded.
    ''' </summary>
    Private Sub CheckRubricaAnosAnteriorNegativa(ByRef Valor09 As Double, ByRef Valor As Double)
        If Valor09 < 0 AndAlso Valor > 0 Then
            Valor = Arredonda(Valor + Valor09, 2)
            Valor09 = 0
            If Valor < 0 Then Valor = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds a PAct whose act field is the activity and whose mnt field is the amount. The value
    ''' is stored as given, without rounding.
    ''' </summary>
    Private Function getActiv(Atividade As Integer, Valor As Double) As EXP_POCE.JS_ReqFundos.PAct
        Dim Res As New EXP_POCE.JS_ReqFundos.PAct
        Res.act = Atividade
        Res.mnt = Valor
        Return Res
    End Function

#End Region

End Class
End Namespace
