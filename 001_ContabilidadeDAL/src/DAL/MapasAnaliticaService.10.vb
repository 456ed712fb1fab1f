' Reconciles rounded cost figures in a hierarchy of analytic summary lines so that each parent
' line's values equal the sum of its child lines. FazAcertoArredondamentosFinal walks each main
' line from level 1 down to level 5 and its other lines. At every parent it calls
' FazAcertoArredondamentos, which sums the children per field and hands the gap to one Retifica
' method per field. Each Retifica method puts the whole difference on a single child row: the
' largest value when the children overshoot, the smallest when they fall short.
Imports IGEFE.APIWrapper
Imports Inovar.MOD.Models
Imports InovarDAL
Imports TribunalContasModels

Namespace DAL
    Partial Public Class MapasAnaliticaService

#Region "1Limpeza"

        ''' <summary>
        ''' Reconciles field A of indirect-cost rows with LinhaBase.A. Example: base 100.00, rows
        ''' 33.33, 33.33 and 33.33 sum to 99.99, so Dif is 0.01 and the first 33.33 row becomes
        ''' 33.34.
        ''' </summary>
        Private Sub RetificaDiferencaCI_LinhaAmort(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
            ' Max and Min throw on an empty sequence, so an empty list must leave here untouched.
            If LstInfo.Count = 0 Then Exit Sub
            Dim Dif = LinhaBase.A - Total
            If (Dif < 0) Then
                ' Find returns the first row holding the maximum, so with ties the earliest row
                ' absorbs the difference.
                Dim idxMaior = LstInfo.Max(Function(x) x.A)
                Dim LinhaRad = LstInfo.Find(Function(x) x.A = idxMaior)
                LinhaRad.A += Dif
                ' The fallback applies when the difference exceeds the largest row. Example: base
                ' 2, rows 3 and 3, Dif -4, the row drops to -1, so all rows become 0 and that row
                ' takes 2.
                If LinhaRad.A < 0 Then
                    LstInfo.ForEach(Sub(x) x.A = 0)
                    LinhaRad.A = LinhaBase.A
                End If
            ElseIf (Dif > 0) Then
                ' A shortfall is added to the smallest row, which can never turn negative because
                ' Dif is positive.
                Dim idxMaior = LstInfo.Min(Function(x) x.A)
                Dim LinhaRad = LstInfo.Find(Function(x) x.A = idxMaior)
                LinhaRad.A += Dif
            End If
        End Sub

        ''' <summary>
        ''' Same reconciliation as the A version, applied to field O.
        ''' </summary>
        Private Sub RetificaDiferencaCI_LinhaOutros(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
            If LstInfo.Count = 0 Then Exit Sub
            Dim Dif = LinhaBase.O - Total
            If (Dif < 0) Then
                Dim idxMaior = LstInfo.Max(Function(x) x.O)
                Dim LinhaRad = LstInfo.Find(Function(x) x.O = idxMaior)
                LinhaRad.O += Dif
                If LinhaRad.O < 0 Then
                    LstInfo.ForEach(Sub(x) x.O = 0)
                    LinhaRad.O = LinhaBase.O
                End If
            ElseIf (Dif > 0) Then
                Dim idxMaior = LstInfo.Min(Function(x) x.O)
                Dim LinhaRad = LstInfo.Find(Function(x) x.O = idxMaior)
                LinhaRad.O += Dif
            End If
        End Sub

        ''' <summary>
        ''' Same reconciliation applied to field Total. It is independent of the A and O passes, so
        ''' Total is not recomputed from them.
        ''' </summary>
        Private Sub RetificaDiferencaCI_LinhaTotal(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
            If LstInfo.Count = 0 Then Exit Sub
            Dim Dif = LinhaBase.Total - Total
            If (Dif < 0) Then
                Dim idxMaior = LstInfo.Max(Function(x) x.Total)
                Dim LinhaRad = LstInfo.Find(Function(x) x.Total = idxMaior)
                LinhaRad.Total += Dif
                If LinhaRad.Total < 0 Then
                    LstInfo.ForEach(Sub(x) x.Total = 0)
                    LinhaRad.Total = LinhaBase.Total
                End If
            ElseIf (Dif > 0) Then
                Dim idxMaior = LstInfo.Min(Function(x) x.Total)
                Dim LinhaRad = LstInfo.Find(Function(x) x.Total = idxMaior)
                LinhaRad.Total += Dif
            End If
        End Sub

        Private Sub FazAcertoArredondamentosFinal(ByRef L As InfoLinhaPrincipal)
            'agora existe um acerto especial para estas linhas, já que podem existir repartições dos milhares que se percebam
            FazAcertoArredondamentos(L.ListaNiveis2.Select(Function(x) x.Nivel2).ToList, L.Nivel1)
            ' Runs top-down: a level-n line is first adjusted as a child of its parent and only
            ' then used as the target for its own children, so corrections cascade downward.
            For Each RootN2 In L.ListaNiveis2
                FazAcertoArredondamentos(RootN2.ListaNiveis3.Select(Function(x) x.Nivel3).ToList, RootN2.Nivel2)
                For Each RootN3 In RootN2.ListaNiveis3
                    FazAcertoArredondamentos(RootN3.ListaNiveis4.Select(Function(x) x.Nivel4).ToList, RootN3.Nivel3)
                    For Each RootN4 In RootN3.ListaNiveis4
                        FazAcertoArredondamentos(RootN4.ListaNiveis5.Select(Function(x) x.Nivel5).ToList, RootN4.Nivel4)
                        For Each RootN5 In RootN4.ListaNiveis5
                            ' At level 5 the children are ListaOutros itself rather than wrapper
                            ' nodes.
                            FazAcertoArredondamentos(RootN5.ListaOutros, RootN5.Nivel5)
                        Next
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Each of the six main lines is reconciled on its own, with no balancing across lines.
        ''' </summary>
        Private Sub FazAcertoArredondamentosFinal(ByRef LEnsino As InfoLinhaPrincipal, LApoioAux As InfoLinhaPrincipal, LApoioUtentes As InfoLinhaPrincipal, LAse As InfoLinhaPrincipal, LOutrasAt As InfoLinhaPrincipal, LCustosNi As InfoLinhaPrincipal)
            FazAcertoArredondamentosFinal(LEnsino)
            FazAcertoArredondamentosFinal(LApoioAux)
            FazAcertoArredondamentosFinal(LApoioUtentes)
            FazAcertoArredondamentosFinal(LAse)
            FazAcertoArredondamentosFinal(LOutrasAt)
            FazAcertoArredondamentosFinal(LCustosNi)
        End Sub
        Private Sub FazAcertoArredondamentos(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica)
            ' A missing parent means there is no target, so the children are left as they are.
            If LinhaBase Is Nothing Then Exit Sub
            ' The parent is rounded before comparison so that the target uses the same precision
            ' as the rounded children.
            Arrendonda2casasDecimais(LinhaBase)
            Dim SomaPD As Decimal = 0
            Dim SomaPND As Decimal = 0
            Dim SomaFunc As Decimal = 0
            Dim SomaAmort As Decimal = 0
            Dim SomaOutros As Decimal = 0
            Dim SomaTotal As Decimal = 0
            Dim SomaCustoAluno As Decimal = 0
            Dim SomaCIndireto As Decimal = 0
            Dim SomaTotalCD As Decimal = 0

            ' Each child is rounded before it is added, so the sums and the resulting differences
            ' are measured on the rounded values.
            For Each iLinha In LstInfo
                Arrendonda2casasDecimais(iLinha)
                SomaPD += iLinha.PD
                SomaPND += iLinha.PND
                SomaFunc += iLinha.Func
                SomaAmort += iLinha.A
                SomaOutros += iLinha.O
                SomaTotal += iLinha.Total
                SomaCustoAluno += iLinha.CustoPorUnidadeImputacao
                SomaCIndireto += iLinha.TotalCustoIndireto
                SomaTotalCD += iLinha.TotalCustoDiretoMaisIndireto
            Next
            ' Each field is reconciled separately against the same parent, so rows adjusted for
            ' one field may differ from those adjusted for another.
            RetificaDiferencaLinhaPD(LstInfo, LinhaBase, SomaPD)
            RetificaDiferencaLinhaPND(LstInfo, LinhaBase, SomaPND)
            RetificaDiferencaLinhaFunc(LstInfo, LinhaBase, SomaFunc)
            RetificaDiferencaLinhaAmort(LstInfo, LinhaBase, SomaAmort)
            RetificaDiferencaLinhaOutros(LstInfo, LinhaBase, SomaOutros)
            RetificaDiferencaLinhaTotal(LstInfo, LinhaBase, SomaTotal)
            RetificaDiferencaLinhaCustoAl(LstInfo, LinhaBase, SomaCustoAluno)

        End Sub

        ''' <summary>
        ''' Reconciles PD, but only across child rows with NumAlunos greater than 0.
        ''' </summary>
        Private Sub RetificaDiferencaLinhaPD(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
            If LinhaBase Is Nothing Then Exit Sub
            ' Rows without students never receive the difference. If no row qualifies, the PD
            ' total stays unbalanced.
            Dim LstInfoAjuste = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
            If LstInfoAjuste.Count = 0 Then Exit Sub
            Dim Dif = LinhaBase.PD - Total
            If (Dif < 0) Then
                Dim idxMaior = LstInfoAjuste.Max(Function(x) x.PD)
                Dim LinhaRad = LstInfoAjuste.Find(Function(x) x.PD = idxMaior)
                LinhaRad.PD += Dif
                ' In the fallback, only the rows that qualify are zeroed, and rows with no
                ' students keep their PD. As a result the total can still differ from the base.
                If LinhaRad.PD < 0 Then
                    LstInfoAjuste.ForEach(Sub(x) x.PD = 0)
                    LinhaRad.PD = LinhaBase.PD
                End If
            ElseIf (Dif > 0) Then
                Dim idxMaior = LstInfoAjuste.Min(Function(x) x.PD)
                Dim LinhaRad = LstInfoAjuste.Find(Function(x) x.PD = idxMaior)
                LinhaRad.PD += Dif

            End If
        End Sub

        ''' <summary>
        ''' Same rule as the PD version, applied to PND, and again limited to rows with students.
        ''' </summary>
        Private Sub RetificaDiferencaLinhaPND(ByRef LstInfo As List(Of DTOResumoAnalitica), LinhaBase As DTOResumoAnalitica, Total As Decimal)
            If LinhaBase Is Nothing Then Exit Sub
            Dim LstInfoAjuste = LstInfo.FindAll(Function(x) x.NumAlunos > 0)
            If LstInfoAjuste.Count = 0 Then Exit Sub
            Dim Dif = LinhaBase.PND - Total
            If (Dif < 0) Then
                Dim idxMaior = LstInfoAjuste.Max(Function(x) x.PND)
                Dim LinhaRad = LstInfoAjuste.Find(Function(x) x.PND = idxMaior)
                LinhaRad.PND += Dif
                If LinhaRad.PND < 0 Then
                    LstInfoAjuste.ForEach(Sub(x) x.PND = 0)
                    LinhaRad.PND = LinhaBase.PND
                End If
            ElseIf (Dif > 0) Then
                Dim idxMaior = LstInfoAjuste.Min(Function(x) x.PND)
                Dim LinhaRad = LstInfoAjuste.Find(Function(x) x.PND = idxMaior)
                LinhaRad.PND += Dif
            End If
        End Sub

#End Region

    End Class

End Namespace
