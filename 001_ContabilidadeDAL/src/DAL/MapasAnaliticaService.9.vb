' Derives and reconciles indirect-cost figures across a report hierarchy in which each main line
' has a level-1 node, then levels 2 to 5, and under each level-5 node a list of ListaOutros leaf
' entries. One pass recomputes each node's indirect-cost total and its direct-plus-indirect total
' from its DcCIndireto dictionary. Only the codes registered in the class-level
' DcCodigoCustoIndireto are counted. A separate pass rounds every summary to two decimals. It then
' pushes each column's rounding residue onto one leaf, so that the leaves beneath a node add up to
' that node's rounded value.
Imports System.Data.SqlClient
Imports SubSonic
Imports InovarDal
Imports System.Web
Imports TribunalContasModels.Modelos.FinContas
Imports TribunalContasModels.Modelos.Public
Imports TribunalContasModels.Modelos.FinContasMapAna
Imports TribunalContasModels.Modelos.SagresContabilidade
Imports Xceed.Words.NET
Imports System.Xml.Serialization
Imports MilaLia.Core.PortalCidadao.Services.Sagres
Imports MilaLia.Core.PortalServicosDAL.PortalServicosDAL
Imports Xceed.Document.NET
Imports TribunalContasModels.Modelos.Agricola

Namespace DAL
Partial Public Class MapasAnaliticaService

#Region "Formato"
#Region "Custo Indireto"

    ''' <summary>
    ''' Walks every node of each main line, from level 1 down to the ListaOutros entries under level
    ''' 5, and recomputes its totals in place. Lines whose Nivel1 is Nothing are skipped entirely,
    ''' including all their lower levels.
    ''' </summary>
    Private Sub CalculaTotais_CustoDireto_Indireto(ByRef Lista As List(Of InfoLinhaPrincipal))
        For Each L In Lista
            If L.Nivel1 Is Nothing Then
                Continue For
            End If

            ' Resetting to zero before summing makes a repeated call give the same result instead
            ' of doubling it. Only keys of DcCodigoCustoIndireto are counted: a code in the node's
            ' DcCIndireto that is absent there is ignored, and a registered code that the node
            ' lacks adds nothing.
            L.Nivel1.TotalCustoIndireto = 0
            For Each CI In DcCodigoCustoIndireto.Keys
                If L.Nivel1.DcCIndireto.ContainsKey(CI) Then
                    L.Nivel1.TotalCustoIndireto += L.Nivel1.DcCIndireto(CI).Total
                End If
            Next
            ' Example: Total 100.00 with indirect entries 12.50 and 7.50 gives TotalCustoIndireto
            ' 20.00 and TotalCustoDiretoMaisIndireto 120.00.
            L.Nivel1.TotalCustoDiretoMaisIndireto = L.Nivel1.Total + L.Nivel1.TotalCustoIndireto

            ' The same reset-sum-add computation is repeated unchanged at each deeper level.
            For Each N2 In L.ListaNiveis2
                N2.Nivel2.TotalCustoIndireto = 0
                For Each CI In DcCodigoCustoIndireto.Keys
                    If N2.Nivel2.DcCIndireto.ContainsKey(CI) Then
                        N2.Nivel2.TotalCustoIndireto += N2.Nivel2.DcCIndireto(CI).Total
                    End If
                Next
                N2.Nivel2.TotalCustoDiretoMaisIndireto = N2.Nivel2.Total + N2.Nivel2.TotalCustoIndireto

                For Each N3 In N2.ListaNiveis3
                    N3.Nivel3.TotalCustoIndireto = 0
                    For Each CI In DcCodigoCustoIndireto.Keys
                        If N3.Nivel3.DcCIndireto.ContainsKey(CI) Then
                            N3.Nivel3.TotalCustoIndireto += N3.Nivel3.DcCIndireto(CI).Total
                        End If
                    Next
                    N3.Nivel3.TotalCustoDiretoMaisIndireto = N3.Nivel3.Total + N3.Nivel3.TotalCustoIndireto

                    For Each N4 In N3.ListaNiveis4
                        N4.Nivel4.TotalCustoIndireto = 0
                        For Each CI In DcCodigoCustoIndireto.Keys
                            If N4.Nivel4.DcCIndireto.ContainsKey(CI) Then
                                N4.Nivel4.TotalCustoIndireto += N4.Nivel4.DcCIndireto(CI).Total
                            End If
                        Next
                        N4.Nivel4.TotalCustoDiretoMaisIndireto = N4.Nivel4.Total + N4.Nivel4.TotalCustoIndireto

                        For Each N5 In N4.ListaNiveis5
                            N5.Nivel5.TotalCustoIndireto = 0
                            For Each CI In DcCodigoCustoIndireto.Keys
                                If N5.Nivel5.DcCIndireto.ContainsKey(CI) Then
                                    N5.Nivel5.TotalCustoIndireto += N5.Nivel5.DcCIndireto(CI).Total
                                End If
                            Next
                            N5.Nivel5.TotalCustoDiretoMaisIndireto = N5.Nivel5.Total + N5.Nivel5.TotalCustoIndireto

                            ' The ListaOutros entries are the deepest items; they carry their own
                            ' DcCIndireto and receive the same two totals.
                            For Each N5O In N5.ListaOutros
                                N5O.TotalCustoIndireto = 0
                                For Each CI In DcCodigoCustoIndireto.Keys
                                    If N5O.DcCIndireto.ContainsKey(CI) Then
                                        N5O.TotalCustoIndireto += N5O.DcCIndireto(CI).Total
                                    End If
                                Next
                                N5O.TotalCustoDiretoMaisIndireto = N5O.Total + N5O.TotalCustoIndireto
                            Next
                        Next
                    Next
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rounds all six columns of one indirect-cost summary to two decimals through
    ''' UtilService.Arredonda; a Nothing argument is left untouched.
    ''' </summary>
    Private Sub Arrendonda2casasDecimaisCI(ByRef CI As DTOResumoCustoIndireto)
        If CI Is Nothing Then
            Exit Sub
        End If

        CI.PD = UtilService.Arredonda(CI.PD, 2)
        CI.PND = UtilService.Arredonda(CI.PND, 2)
        CI.Func = UtilService.Arredonda(CI.Func, 2)
        CI.A = UtilService.Arredonda(CI.A, 2)
        CI.O = UtilService.Arredonda(CI.O, 2)
        CI.Total = UtilService.Arredonda(CI.Total, 2)
    End Sub


    ''' <summary>
    ''' For every code held by a node, rounds the matching entries of all ListaOutros items beneath
    ''' it and adjusts them to add up to that node's rounded value. Levels run top-down: level 1
    ''' against all its leaves, then each level 2 against its own leaves, down to level 5. Only leaf
    ''' entries are shifted; node values are only rounded.
    ''' </summary>
    Private Sub FazAcertoArredondamentosCI_Final(ByRef L As InfoLinhaPrincipal)
        If L Is Nothing Then
            Exit Sub
        End If

        If L.Nivel1 Is Nothing Then
            Exit Sub
        End If


        For Each CI In L.Nivel1.DcCIndireto.Keys
            ' The query flattens the subtree into a list of references to the leaves' entries, so
            ' adjustments made through the list change the leaves themselves. Every leaf below
            ' must hold an entry for the code, since the dictionary indexer is used without a key
            ' check.
            FazAcertoArredondamentosCI(
                                                   (From LN2 In L.ListaNiveis2
                                                    From LN3 In LN2.ListaNiveis3
                                                    From LN4 In LN3.ListaNiveis4
                                                    From LN5 In LN4.ListaNiveis5
                                                    From LN5O In LN5.ListaOutros
                                                    Select LN5O.DcCIndireto(CI)).ToList _
                                                , L.Nivel1.DcCIndireto(CI))
        Next

        For Each N2 In L.ListaNiveis2
            For Each CI In N2.Nivel2.DcCIndireto.Keys
                FazAcertoArredondamentosCI(
                                                       (From LN3 In N2.ListaNiveis3
                                                        From LN4 In LN3.ListaNiveis4
                                                        From LN5 In LN4.ListaNiveis5
                                                        From LN5O In LN5.ListaOutros
                                                        Select LN5O.DcCIndireto(CI)).ToList _
                                                    , N2.Nivel2.DcCIndireto(CI))
            Next


            For Each N3 In N2.ListaNiveis3
                For Each CI In N3.Nivel3.DcCIndireto.Keys
                    FazAcertoArredondamentosCI(
                                                           (From LN4 In N3.ListaNiveis4
                                                            From LN5 In LN4.ListaNiveis5
                                                            From LN5O In LN5.ListaOutros
                                                            Select LN5O.DcCIndireto(CI)).ToList _
                                                        , N3.Nivel3.DcCIndireto(CI))
                Next

                For Each N4 In N3.ListaNiveis4
                    For Each CI In N4.Nivel4.DcCIndireto.Keys
                        FazAcertoArredondamentosCI(
                                                               (From LN5 In N4.ListaNiveis5
                                                                From LN5O In LN5.ListaOutros
                                                                Select LN5O.DcCIndireto(CI)).ToList _
                                                            , N4.Nivel4.DcCIndireto(CI))
                    Next


                    For Each N5 In N4.ListaNiveis5
                        For Each CI In N5.Nivel5.DcCIndireto.Keys
                            ' At level 5 the leaves compared are only that node's own ListaOutros.
                            FazAcertoArredondamentosCI(
                                                                   (From LN5O In N5.ListaOutros
                                                                    Select LN5O.DcCIndireto(CI)).ToList _
                                                                , N5.Nivel5.DcCIndireto(CI))
                        Next
                    Next


                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs the single-line reconciliation on six main lines in turn; each is handled
    ''' independently, and any that is Nothing is skipped by the callee.
    ''' </summary>
    Private Sub FazAcertoArredondamentosCI_Final(ByRef LEnsino As InfoLinhaPrincipal, LApoioAux As InfoLinhaPrincipal, LApoioUtentes As InfoLinhaPrincipal, LAse As InfoLinhaPrincipal, LOutrasAt As InfoLinhaPrincipal, LCustosNi As InfoLinhaPrincipal)
        FazAcertoArredondamentosCI_Final(LEnsino)
        FazAcertoArredondamentosCI_Final(LApoioAux)
        FazAcertoArredondamentosCI_Final(LApoioUtentes)
        FazAcertoArredondamentosCI_Final(LAse)
        FazAcertoArredondamentosCI_Final(LOutrasAt)
        FazAcertoArredondamentosCI_Final(LCustosNi)
    End Sub

    ''' <summary>
    ''' Rounds the base row and every leaf row first, so that the column sums and the differences
    ''' taken from them are exact two-decimal amounts.
    ''' </summary>
    Private Sub FazAcertoArredondamentosCI(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto)
        Arrendonda2casasDecimaisCI(LinhaBase)

        Dim TotalPD As Decimal = 0
        Dim TotalPND As Decimal = 0
        Dim TotalFunc As Decimal = 0
        Dim TotalA As Decimal = 0
        Dim TotalO As Decimal = 0
        Dim Total As Decimal = 0

        ' One pass accumulates all six column sums of the already rounded leaves.
        For Each L In LstInfo
            Arrendonda2casasDecimaisCI(L)
            TotalPD += L.PD
            TotalPND += L.PND
            TotalFunc += L.Func
            TotalA += L.A
            TotalO += L.O
            Total += L.Total
        Next

        ' Each column is corrected separately against the base, so a different leaf may absorb the
        ' residue in each column.
        RetificaDiferencaCI_LinhaPD(LstInfo, LinhaBase, TotalPD)
        RetificaDiferencaCI_LinhaPND(LstInfo, LinhaBase, TotalPND)
        RetificaDiferencaCI_LinhaFunc(LstInfo, LinhaBase, TotalFunc)
        RetificaDiferencaCI_LinhaAmort(LstInfo, LinhaBase, TotalA)
        RetificaDiferencaCI_LinhaOutros(LstInfo, LinhaBase, TotalO)
        RetificaDiferencaCI_LinhaTotal(LstInfo, LinhaBase, Total)
    End Sub


    ''' <summary>
    ''' Moves the whole PD difference between the base and the leaf sum onto a single leaf, so that
    ''' the leaves add up to the base. An empty list has nothing to adjust, and a zero difference
    ''' changes nothing.
    ''' </summary>
    Private Sub RetificaDiferencaCI_LinhaPD(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
        If LstInfo.Count = 0 Then
            Exit Sub
        End If

        Dim Dif As Decimal = LinhaBase.PD - Total
        ' The leaves sum too high, so the excess is taken from the first leaf holding the largest
        ' PD. Example: base 10.00 with leaves 3.34, 3.34 and 3.34 gives sum 10.02 and Dif -0.02,
        ' so the first leaf becomes 3.32.
        If Dif < 0 Then
            Dim MaxVal As Decimal = LstInfo.Max(Function(x) x.PD)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.PD = MaxVal)
            L.PD += Dif

            'Se o valor a repor for superior ao existente, passa a zero nas linhas com valor na celula em causa
            If L.PD < 0 Then
                ' Example: base 0.10 with leaves 0.08, 0.08 and 0.08 gives Dif -0.14, and the
                ' first leaf would fall to -0.06. All leaves become 0 and that leaf takes 0.10,
                ' which keeps the sum equal to the base with no negative cell.
                LstInfo.ForEach(Sub(x) x.PD = 0)
                L.PD = LinhaBase.PD
            End If
        ElseIf Dif > 0 Then
            ' The leaves sum too low, so the shortfall goes to the first leaf holding the smallest
            ' PD, possibly one at zero. Example: base 10.00 with leaves 3.33, 3.33 and 3.33 gives
            ' Dif 0.01, so the first leaf becomes 3.34.
            Dim MinVal As Decimal = LstInfo.Min(Function(x) x.PD)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.PD = MinVal)
            L.PD += Dif
        End If
    End Sub

    ''' <summary>
    ''' Applies the same correction to the PND column: excess is taken from the first largest leaf
    ''' with the all-zero fallback, and a shortfall is added to the first smallest leaf.
    ''' </summary>
    Private Sub RetificaDiferencaCI_LinhaPND(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
        If LstInfo.Count = 0 Then
            Exit Sub
        End If


        Dim Dif As Decimal = LinhaBase.PND - Total
        If Dif < 0 Then
            Dim MaxVal As Decimal = LstInfo.Max(Function(x) x.PND)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.PND = MaxVal)
            L.PND += Dif

            'Se o valor a repor for superior ao existente, passa a zero nas linhas com valor na celula em causa
            If L.PND < 0 Then
                ' After the fallback, one leaf holds the full base PND and the others hold zero.
                LstInfo.ForEach(Sub(x) x.PND = 0)
                L.PND = LinhaBase.PND
            End If
        ElseIf Dif > 0 Then
            Dim MinVal As Decimal = LstInfo.Min(Function(x) x.PND)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.PND = MinVal)
            L.PND += Dif
        End If
    End Sub

    ''' <summary>
    ''' Applies the same correction to the Func column; the leaf chosen here need not be the one
    ''' chosen for PD or PND.
    ''' </summary>
    Private Sub RetificaDiferencaCI_LinhaFunc(ByRef LstInfo As List(Of DTOResumoCustoIndireto), LinhaBase As DTOResumoCustoIndireto, Total As Decimal)
        If LstInfo.Count = 0 Then
            Exit Sub
        End If

        Dim Dif As Decimal = LinhaBase.Func - Total
        If Dif < 0 Then
            Dim MaxVal As Decimal = LstInfo.Max(Function(x) x.Func)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.Func = MaxVal)
            L.Func += Dif

            'Se o valor a repor for superior ao existente, passa a zero nas linhas com valor na celula em causa
            If L.Func < 0 Then
                LstInfo.ForEach(Sub(x) x.Func = 0)
                ' As in the other columns, the chosen leaf takes the whole base value, so the leaf
                ' sum matches the base exactly.
                L.Func = LinhaBase.Func
            End If
        ElseIf Dif > 0 Then
            Dim MinVal As Decimal = LstInfo.Min(Function(x) x.Func)
            Dim L As DTOResumoCustoIndireto = LstInfo.Find(Function(x) x.Func = MinVal)
            L.Func += Dif
        End If
    End Sub

#End Region
#End Region

End Class
End Namespace
