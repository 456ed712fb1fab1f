' Holds two validation checks that list, for one school and civil year, the accounting guides
' whose amounts do not agree, as DTOValidadorDifGuiaRepSaldos rows. The first check takes the RNAP
' balance-replacement guides. It compares each guide's described balances with those returned for
' guide number 0 of the same funding source, then merges the rows per source, activity and
' Rubrica. The second check runs three grouped SQL queries, over compensation-revenue,
' balance-replacement and revenue guides. It reports each guide whose header value differs from
' the rounded sum of its discriminated lines.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidadorService

    ''' <summary>
    ''' Returns one row per FF, activity and Rubrica whose summed guide balance (SaldoAtual) differs
    ''' from the guide-0 balance (SaldoCalculado); keys whose totals agree are not returned.
    ''' </summary>
    Private Function Check_DiferencasGuiasReposicaoSaldosV2(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal UsaSase As Boolean) As List(Of DTOValidadorDifGuiaRepSaldos)
        Dim r As New List(Of DTOValidadorDifGuiaRepSaldos)

        Dim GuiasService As New GuiasService
        ' Only the year is passed here; IDEscola and UsaSase reach only the per-guide line queries
        ' below, and the RNAP filter is applied in memory.
        Dim ListaGuias = GuiasService.GetListaGuiasRP(AnoCivil)

        Dim ListaGuiasReposicaoSaldos = ListaGuias.FindAll(Function(x) x._TipoDeGuiaRepSaldos = "RNAP")

        '--------- Guias Parciais--------------
        ' The recalculated balance of a key is taken only by the first guide that meets it, and
        ' dupCalc keeps those keys for the whole run, so the merge below adds up the partial guides
        ' of a source against one recalculated balance.
        Dim dupCalc As New HashSet(Of String)

        ' Keys seen by an earlier group of the same guide stay in dup1 for that guide. A repeated key
        ' skips the lookup but still adds a row with both balances at 0 and difference 0, which
        ' the merge below then drops.
        For Each G1 In ListaGuiasReposicaoSaldos
            Dim dup1 As New HashSet(Of String)
            ' Lines of this guide and lines for guide number 0 under the same FF; the guide-0
            ' lines are fetched again for every guide, even when several guides share an FF.
            Dim lG1_lines = GuiasService.GetListaGuiaDescSaldos(G1.PK_NGuia, IDEscola, AnoCivil, G1.FK_FF, UsaSase)
            Dim lG2_lines = GuiasService.GetListaGuiaDescSaldos(0, IDEscola, AnoCivil, G1.FK_FF, UsaSase)

            Dim lComp = New List(Of DTOGuiaDescSaldos)

            lComp.AddRange(lG1_lines)
            lComp.AddRange(lG2_lines)

            ' Runs before grouping and before the FindAll lookups, which match on FK_Rubrica, so a
            ' line with a positive economic classification is keyed by that classification.
            lComp.ForEach(Sub(k)
                              If k._FKClassificacaoEconomica > 0 Then
                                  k.FK_Rubrica = k._FKClassificacaoEconomica
                              End If
                          End Sub)

            '--guias Simplificadas---- Material----
            Dim lSimplifiedListMat = lComp.FindAll(Function(x) x.Rubrica_Material)

            ' Material lines are keyed on the numeric FK_Rubrica, and the row's Rubrica text is
            ' taken from the first line of each group.
            Dim ListaMaterialGroupedByAtividFRFF = lSimplifiedListMat.GroupBy(Function(x) New With {Key x.Actividade, Key x.FK_Rubrica, Key x.FK_FonteFinanc})

            ' Groups are built from both lists together, so a key found only among guide-0 lines
            ' still yields a row for this guide, with SaldoAtual 0.
            Dim lMatAtv = ListaMaterialGroupedByAtividFRFF.Select(Function(g) New With {
                                              .ativ = g.Key.Actividade,
                                              .FK_Rubrica = g.Key.FK_Rubrica,
                                              .FK_FonteFinanc = g.Key.FK_FonteFinanc,
                                              .Rubrica = g.First.Rubrica
                                              }).ToList

            '--guias Simplificadas---- Não Material----
            Dim lSimplifiedListNAP = lComp.FindAll(Function(x) x.Rubrica_Material = False)

            ' Non-material lines are keyed on the Rubrica text instead, so lines with different
            ' FK_Rubrica but equal Rubrica fall into one group.
            Dim ListaNãoMaterialGroupedByAtividFRFF = lSimplifiedListNAP.GroupBy(Function(x) New With {Key x.Actividade, Key x.Rubrica, Key x.FK_FonteFinanc})

            Dim lNãoMatAtv = ListaNãoMaterialGroupedByAtividFRFF.Select(Function(g) New With {
                                          .ativ = g.Key.Actividade,
                                          .Rubrica = g.Key.Rubrica,
                                          .FK_FonteFinanc = g.Key.FK_FonteFinanc
                                          }).ToList


            For Each B In lMatAtv
                ' For example, activity "12", FK_Rubrica 34 and source 5 give the key "12_34_5".
                Dim ref = B.ativ & "_" & B.FK_Rubrica & "_" & B.FK_FonteFinanc
                Dim SaldoDevolvidoGuia1 As Double = 0
                Dim SaldoDevolvidoGuia2 As Double = 0
                If Not dup1.Contains(ref) Then
                    dup1.Add(ref)
                    ' All lines with the same key are found, and their balances are added.
                    Dim R1 = lG1_lines.FindAll(Function(x) x.Actividade = B.ativ AndAlso x.FK_Rubrica = B.FK_Rubrica AndAlso x.FK_FonteFinanc = B.FK_FonteFinanc)
                    Dim R2 = lG2_lines.FindAll(Function(x) x.Actividade = B.ativ AndAlso x.FK_Rubrica = B.FK_Rubrica AndAlso x.FK_FonteFinanc = B.FK_FonteFinanc)

                    ' When neither list has a line for the key, no row is added for this guide.
                    If R1.Count = 0 AndAlso R2.Count = 0 Then
                        Continue For
                    Else
                        SaldoDevolvidoGuia1 = R1.Sum(Function(x) x.Saldo)
                        ' HashSet.Add returns True only the first time, so only the first guide
                        ' that reaches the key gets the guide-0 sum; later guides carry
                        ' SaldoCalculado 0 for it.
                        If dupCalc.Add(ref) Then SaldoDevolvidoGuia2 = R2.Sum(Function(x) x.Saldo)

                    End If
                End If

                Dim ativ As Integer = 0
                ' A non-numeric or empty activity is stored as 0.
                If IsNumeric(B.ativ) Then ativ = CInt(B.ativ)

                ' Arguments map to NGuias, FF, Rubrica, SaldoAtual, Atividade, SaldoCalculado and
                ' DifSaldo; Math.Round defaults to rounding half to even.
                r.Add(New DTOValidadorDifGuiaRepSaldos(G1.NGuia, G1.FF, B.Rubrica, SaldoDevolvidoGuia1, ativ, SaldoDevolvidoGuia2, Math.Round(SaldoDevolvidoGuia1 - SaldoDevolvidoGuia2, 2)))
            Next
            For Each B In lNãoMatAtv
                Dim ref = B.ativ & "_" & B.Rubrica & "_" & B.FK_FonteFinanc
                Dim SaldoDevolvidoGuia1 As Double = 0
                Dim SaldoDevolvidoGuia2 As Double = 0
                If Not dup1.Contains(ref) Then
                    dup1.Add(ref)
                    ' All lines with the same key are found, and their balances are added.
                    Dim R1 = lG1_lines.FindAll(Function(x) x.Actividade = B.ativ AndAlso x.Rubrica = B.Rubrica AndAlso x.FK_FonteFinanc = B.FK_FonteFinanc)
                    Dim R2 = lG2_lines.FindAll(Function(x) x.Actividade = B.ativ AndAlso x.Rubrica = B.Rubrica AndAlso x.FK_FonteFinanc = B.FK_FonteFinanc)

                    If R1.Count = 0 AndAlso R2.Count = 0 Then
                        Continue For
                    Else
                        SaldoDevolvidoGuia1 = R1.Sum(Function(x) x.Saldo)
                        ' Unlike the material loop, the key is claimed only when guide-0 lines
                        ' exist. A guide with no guide-0 match leaves the key free, and a later
                        ' guide with lines can still take the sum.
                        If R2.Count > 0 AndAlso dupCalc.Add(ref) Then SaldoDevolvidoGuia2 = R2.Sum(Function(x) x.Saldo)

                    End If
                End If

                Dim ativ As Integer = 0
                If IsNumeric(B.ativ) Then ativ = CInt(B.ativ)

                r.Add(New DTOValidadorDifGuiaRepSaldos(G1.NGuia, G1.FF, B.Rubrica, SaldoDevolvidoGuia1, ativ, SaldoDevolvidoGuia2, Math.Round(SaldoDevolvidoGuia1 - SaldoDevolvidoGuia2, 2)))
            Next

        Next

        ' Merges rows across guides. Rubrica here is the text, so material groups with different
        ' FK_Rubrica but the same text merge into one entry.
        Dim dico As New Dictionary(Of String, DTOValidadorDifGuiaRepSaldos)
        For Each k In r
            Dim key = k.FF & "_" & k.Atividade & "_" & k.Rubrica
            If Not dico.ContainsKey(key) Then
                ' A row with difference 0 neither creates an entry nor joins an existing one, so
                ' its balances are left out of the merged totals.
                If k.DifSaldo <> 0.0 Then
                    dico.Add(key, New DTOValidadorDifGuiaRepSaldos(k.NGuias, k.FF, k.Rubrica, k.SaldoAtual, k.Atividade, k.SaldoCalculado, k.DifSaldo))
                End If
            Else
                If k.DifSaldo <> 0.0 Then
                    Dim ex = dico(key)
                    ' For example, guide A gives atual 100, calculado 150 (-50), and guide B then
                    ' gives 50 and 0 (+50). The merged entry becomes "A,B" with 150 and 150,
                    ' difference 0.
                    ex.NGuias += "," & k.NGuias
                    ex.SaldoAtual += k.SaldoAtual
                    ex.SaldoCalculado += k.SaldoCalculado

                    ' Rounding after each addition keeps the Double sums at two decimals before
                    ' the difference is taken.
                    ex.SaldoAtual = UtilService.Arredonda(ex.SaldoAtual, 2)
                    ex.SaldoCalculado = UtilService.Arredonda(ex.SaldoCalculado, 2)

                    ex.DifSaldo = UtilService.Arredonda(ex.SaldoAtual - ex.SaldoCalculado, 2)
                End If
            End If
        Next
        Dim lista = dico.Values.ToList

        ' Drops merged entries whose difference came back to 0, like the A,B example above.
        Return lista.FindAll(Function(x) x.DifSaldo <> 0.0)

    End Function

    ''' <summary>
    ''' Returns one row per guide header whose Valor differs from the sum of its discriminated
    ''' lines, across three guide kinds, in query order.
    ''' </summary>
    Private Function Check_DiferencasGuiasTotal_Parcial(ByVal IDEscola As Integer, ByVal AnoCivil As Integer) As List(Of DTOValidadorDifGuiaRepSaldos)
        Dim r As New List(Of DTOValidadorDifGuiaRepSaldos)
        ' Compara Valor com o Somatório das Descriminadas ( Guias Compensacao Receita)
        Dim Q = "SELECT " & DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & ", "
        ' The tiny addend is applied before ROUND, and the identical expression is used in HAVING,
        ' so the TotalParcial returned matches the value that was filtered on.
        Q &= "ROUND(SUM(" & DALContab.G_GuiaCompRecDescriminada.ValorColumn.QualifiedName & ") + 0.000000000000001, 2) AS TotalParcial "
        Q &= "FROM " & DALContab.Tables.G_GuiaCompRec & " INNER JOIN "
        ' INNER JOIN leaves out guides with no discriminated lines, so a header with no lines is
        ' never reported.
        Q &= DALContab.Tables.G_GuiaCompRecDescriminada & " ON " & DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " = " & DALContab.G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " INNER JOIN "
        Q &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        Q &= "WHERE (" & DALContab.G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) AND (" & DALContab.G_GuiaCompRec.FK_EscolaColumn.QualifiedName & " =@IDEscola) AND (" & DALContab.G_GuiaCompRec.DeletedOnColumn.QualifiedName & " IS NULL) "
        ' Grouping is by guide number, source number and Valor rather than by primary key. Two
        ' non-deleted guides that share all three are summed as one.
        Q &= "GROUP BY " & DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & " "
        Q &= "HAVING (" & DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & " <> ROUND(SUM(" & DALContab.G_GuiaCompRecDescriminada.ValorColumn.QualifiedName & ") + 0.000000000000001, 2)) "
        Q &= "ORDER BY " & DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName & " "

        ' Year and school go in as parameters; the column and table names come from the DALContab
        ' metadata.
        Dim DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Q, SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("IDEscola", IDEscola))
        For Each dr As DataRow In DT.Rows
            ' Both values are rounded again and compared in code, so a row returned by HAVING can
            ' still be dropped if the two rounded values are equal.
            Dim valor_G_Supl = UtilService.Arredonda(dr.Try("Valor", 0.0), 2)
            Dim valor_Total = UtilService.Arredonda(dr.Try("TotalParcial", 0.0), 2)
            If valor_G_Supl <> valor_Total Then
                ' Header-level checks have no Rubrica or activity, so "--" and 0 fill those
                ' fields; a missing NGuia or source becomes "" or "0".
                r.Add(New DTOValidadorDifGuiaRepSaldos(dr.Try("NGuia", ""), dr.Try("NumFonteFinanciamento", "0"), "--", valor_G_Supl, 0, valor_Total, Math.Round(valor_G_Supl - valor_Total, 2)))
            End If
        Next

        ' Compara Valor com o Somatório das Descriminadas ( Guias Reposição de Saldos )
        Q = "SELECT " & DALContab.G_GuiaRepSaldos.NGuiaColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & ", "
        ' For balance-replacement guides, the header Valor is compared with the sum of the Saldo
        ' column, not a Valor column.
        Q &= "ROUND(SUM(" & DALContab.G_GuiaRepSaldosDiscriminada.SaldoColumn.QualifiedName & ") + 0.000000000000001, 2) AS TotalParcial "
        Q &= "FROM " & DALContab.Tables.G_GuiaRepSaldos & " INNER JOIN "
        Q &= DALContab.Tables.G_GuiaRepSaldosDiscriminada & " ON " & DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & " = " & DALContab.G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn.QualifiedName & " INNER JOIN "
        Q &= DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        Q &= "WHERE (" & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) AND (" & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaRepSaldos.DeletedOnColumn.QualifiedName & " IS NULL) "
        Q &= "GROUP BY " & DALContab.G_GuiaRepSaldos.NGuiaColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & " "
        Q &= "HAVING (" & DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & " <> ROUND(SUM(" & DALContab.G_GuiaRepSaldosDiscriminada.SaldoColumn.QualifiedName & ") + 0.000000000000001, 2)) "
        Q &= "ORDER BY " & DALContab.G_GuiaRepSaldos.NGuiaColumn.QualifiedName & " "

        DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Q, SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("IDEscola", IDEscola))
        For Each dr As DataRow In DT.Rows
            Dim valor_G_Repos = UtilService.Arredonda(dr.Try("Valor", 0.0), 2)
            Dim valor_Total = UtilService.Arredonda(dr.Try("TotalParcial", 0.0), 2)
            If valor_G_Repos <> valor_Total Then
                r.Add(New DTOValidadorDifGuiaRepSaldos(dr.Try("NGuia", ""), dr.Try("NumFonteFinanciamento", "0"), "--", valor_G_Repos, 0, valor_Total, Math.Round(valor_G_Repos - valor_Total, 2)))
            End If
        Next


        ' Compara Valor com o Somatório das Descriminadas (Guias Receita )
        Q = "SELECT " & DALContab.G_GuiaReceita.NGuiaColumn.QualifiedName & ", " & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaReceita.ValorColumn.QualifiedName & ", "
        Q &= "ROUND(SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") + 0.000000000000001, 2) AS TotalParcial "
        Q &= "FROM " & DALContab.Tables.G_GuiaReceita & " INNER JOIN "
        Q &= DALContab.Tables.G_GuiaReceitaDiscriminada & " ON " & DALContab.G_GuiaReceita.PK_GuiaReceitaColumn.QualifiedName & " = " & DALContab.G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn.QualifiedName & " "
        Q &= "WHERE (" & DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) AND (" & DALContab.G_GuiaReceita.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & DALContab.G_GuiaReceita.DeletedOnColumn.QualifiedName & " IS NULL) "
        Q &= "GROUP BY " & DALContab.G_GuiaReceita.NGuiaColumn.QualifiedName & ", " & DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & ", " & DALContab.G_GuiaReceita.ValorColumn.QualifiedName & " "
        Q &= "HAVING (" & DALContab.G_GuiaReceita.ValorColumn.QualifiedName & " <> ROUND(SUM(" & DALContab.G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName & ") + 0.000000000000001, 2)) "
        Q &= "ORDER BY " & DALContab.G_GuiaReceita.NGuiaColumn.QualifiedName & " "

        DT = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Q, SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("IDEscola", IDEscola))
        For Each dr As DataRow In DT.Rows
            Dim valor_G_Rece = UtilService.Arredonda(dr.Try("Valor", 0.0), 2)
            Dim valor_Total = UtilService.Arredonda(dr.Try("TotalParcial", 0.0), 2)
            If valor_G_Rece <> valor_Total Then
                r.Add(New DTOValidadorDifGuiaRepSaldos(dr.Try("NGuia", ""), dr.Try("FonteFinanciamento", "0"), "--", valor_G_Rece, 0, valor_Total, Math.Round(valor_G_Rece - valor_Total, 2)))
            End If
        Next

        ' Rows come in query order: compensation-revenue, then balance-replacement, then revenue
        ' guides, each sorted by NGuia.
        Return r
    End Function
End Class
End Namespace
