' Spreads indirect-cost summaries from one of several support lines across the teaching line's
' hierarchy, from level 2 down to level 5. CodNivel1 picks the source. It sets both the list of
' target cost codes and the source line whose level-4 summaries are collected. Each matched
' summary is written into a level-2 or level-3 bucket keyed by code. It is then shared down to
' level-5 entries by student counts, split evenly over each level-5 entry's ListaOutros, and added
' back up to levels 4, 3, 2 and 1. The school year in _AnoLetivo changes some of the code lists.
Imports InovarServices.ImportarOrcamentos
Imports InovarServices.ImportarPlanos
Imports SubSonic
Imports System.Data.OleDb
Imports ContabilidadeDAL.DAL.MapasCP


Namespace DAL
    Partial Public Class MapasAnaliticaService

        ''' <summary>
        ''' Only LEnsino is written to; the other lines are read as sources. Any CodNivel1 other
        ''' than 941, 942, 95, 96 or 99 leaves both lists empty, so no bucket is touched.
        ''' </summary>
        Private Sub ProcessaCustosIndiretos(ByRef LEnsino As InfoLinhaPrincipal, LApoioAux As InfoLinhaPrincipal, LApoioUtentes As InfoLinhaPrincipal, LAse As InfoLinhaPrincipal, LOutrasAt As InfoLinhaPrincipal, LCustosNi As InfoLinhaPrincipal, CodNivel1 As Integer)
            ' lista collects every level-4 summary of the chosen source line; listacod holds the
            ' codes whose DcCIndireto buckets will be filled, in the order they are processed.
            Dim lista As New List(Of DTOResumoAnalitica)
            Dim listacod As New List(Of Integer)
            If CodNivel1 = 941 Then
                listacod.AddRange({94101, 94102, 94103, 94104, 94105, 94106, 94199})
                For Each nv2 In LApoioAux.ListaNiveis2
                    For Each nv3 In nv2.ListaNiveis3
                        For Each nv4 In nv3.ListaNiveis4
                            lista.Add(nv4.Nivel4)
                        Next
                    Next
                Next
            End If

            If CodNivel1 = 942 Then
                listacod.AddRange({94201, 94202, 94203, 94204, 94205, 94206, 94207, 94208, 94209, 94210, 94211, 94299})
                For Each nv2 In LApoioUtentes.ListaNiveis2
                    For Each nv3 In nv2.ListaNiveis3
                        For Each nv4 In nv3.ListaNiveis4
                            lista.Add(nv4.Nivel4)
                        Next
                    Next
                Next
            End If

            If CodNivel1 = 95 Then
                ' For code 95 the code set depends on the school year: before 2018 it is a set of
                ' five-digit codes, and from 2018 on it is a different set of six-digit codes.
                If _AnoLetivo < 2018 Then
                    listacod.AddRange({95101, 95102, 95103, 95104, 95105, 95106, 95107})
                Else
                    listacod.AddRange({951019, 951029, 951031, 951039, 951041, 951049, 951059, 951069, 951079})
                End If
                For Each nv2 In LAse.ListaNiveis2
                    For Each nv3 In nv2.ListaNiveis3
                        For Each nv4 In nv3.ListaNiveis4
                            lista.Add(nv4.Nivel4)
                        Next
                    Next
                Next
            End If

            If CodNivel1 = 96 Then
                listacod.AddRange({96101, 96102, 96103, 96104, 96105, 96106, 96107, 96108, 96199})
                ' From 2016 on, code 96109 is distributed as well as the base list.
                If _AnoLetivo >= 2016 Then
                    listacod.Add(96109)
                End If
                For Each nv2 In LOutrasAt.ListaNiveis2
                    For Each nv3 In nv2.ListaNiveis3
                        For Each nv4 In nv3.ListaNiveis4
                            lista.Add(nv4.Nivel4)
                        Next
                    Next
                Next
            End If

            ' Before 2018 the school codes are 9911 and 9912; from 2018 on they are 9911 and 9919.
            ' Only 9911 and 9919 get the level-2 account matching below.
            If CodNivel1 = 99 Then
                If _AnoLetivo < 2018 Then
                    listacod.AddRange({9911, 9912})
                Else
                    listacod.AddRange({9911, 9919})
                End If
                For Each nv2 In LCustosNi.ListaNiveis2
                    For Each nv3 In nv2.ListaNiveis3
                        For Each nv4 In nv3.ListaNiveis4
                            lista.Add(nv4.Nivel4)
                        Next
                    Next
                Next
            End If

            Dim lnv2Filtro As List(Of InfoSegundoNivel)
            ' Codes 96 and 99 place each summary at level 2 and share it from level 2 to level 5
            ' by students. The other sources place it at level 3 instead.
            If CodNivel1 = 96 Or CodNivel1 = 99 Then
                lnv2Filtro = LEnsino.ListaNiveis2
                '''Custos indiretos Ansr
                For Each nv As Integer In listacod
                    ' The code is turned into text so it can be compared with the summaries'
                    ' ContaPOC. For example, 96101 matches a summary whose ContaPOC is "96101".
                    Dim CodOrigem As String = nv
                    For Each nv2 In LEnsino.ListaNiveis2
                        ' Divisor for sharing one summary among level-2 entries with the same
                        ' account; it stays 1 when there is nothing to share.
                        Dim QTdresp As Decimal = 1
                        Dim resp As DTOResumoAnalitica = Nothing
                        ' For the school codes, the source line is matched by the level-2 account
                        ' instead of the code. When more than one level-2 entry shares that
                        ' account, the line is split evenly among them. For example, a Total of
                        ' 900 over 3 entries gives 300 to each.
                        If nv = 9911 Or nv = 9919 Then 'escola
                            resp = lista.Find(Function(x) x.ContaPOC = nv2.Nivel2.ContaPOC)
                            Dim cont = lnv2Filtro.FindAll(Function(x) x.Nivel2.ContaPOC = nv2.Nivel2.ContaPOC).Count
                            If resp IsNot Nothing Then
                                If cont > 1 Then
                                    QTdresp = cont
                                End If
                            End If
                        Else
                            resp = lista.Find(Function(x) x.ContaPOC = CodOrigem)
                        End If

                        ' A level-2 entry is skipped if no summary matched or if it has no bucket
                        ' for this code. Its bucket is left as it was, and nothing is added to
                        ' level 1 for it.
                        If resp Is Nothing Then

                            Continue For
                        Else

                            If nv2.Nivel2.DcCIndireto.ContainsKey(nv) = False Then
                                Continue For
                            End If

                            ' Overwrites the level-2 bucket with the summary divided by QTdresp,
                            ' e.g. a Total of 900 with QTdresp 3 stores 300.
                            nv2.Nivel2.DcCIndireto(nv).SetValores(resp.PD / QTdresp, resp.PND / QTdresp, resp.Func / QTdresp, resp.A / QTdresp, resp.O / QTdresp, resp.Total / QTdresp)
                            For Each nv3 In nv2.ListaNiveis3


                                For Each nv4 In nv3.ListaNiveis4
                                    For Each nv5 In nv4.ListaNiveis5
                                        Dim PD As Decimal = 0, PND As Decimal = 0, Func As Decimal = 0, A As Decimal = 0, O As Decimal = 0, Total As Decimal = 0
                                        ' Each level-5 entry gets its fraction of the level-2
                                        ' students. For example, a level-2 Total of 1000 with 200
                                        ' students gives a 50-student entry 250. With zero
                                        ' students at level 2, all six values stay 0 and no
                                        ' division is made.
                                        If nv2.Nivel2.NumAlunos <> 0 Then
                                            PD = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).PD
                                            PND = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).PND
                                            Func = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).Func
                                            O = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).O
                                            A = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).A
                                            Total = CDec(nv5.Nivel5.NumAlunos / nv2.Nivel2.NumAlunos) * nv2.Nivel2.DcCIndireto(nv).Total
                                        End If

                                        ' Level 5 is overwritten with its share, while levels 4, 3
                                        ' and 1 are built by adding with AcrescentaTotais.
                                        nv5.Nivel5.DcCIndireto(nv).SetValores(PD, PND, Func, A, O, Total)
                                        ' The level-5 share is split evenly over its ListaOutros
                                        ' entries, e.g. 250 over 2 gives 125 each. With no entries
                                        ' the loop body never runs, so a count of zero is never
                                        ' used as a divisor.
                                        Dim qtd = nv5.ListaOutros.Count
                                        Dim sv = nv5.Nivel5.DcCIndireto(nv)

                                        For Each out In nv5.ListaOutros
                                            out.DcCIndireto(nv).SetValores(sv.PD / qtd, sv.PND / qtd, sv.Func / qtd, sv.A / qtd, sv.O / qtd, sv.Total / qtd)
                                        Next

                                        nv4.Nivel4.DcCIndireto(nv).AcrescentaTotais(sv.PD, sv.PND, sv.Func, sv.A, sv.O, sv.Total)

                                    Next

                                    ' Runs after each level-4 entry has added all its level-5
                                    ' shares, so level 3 receives that level-4 bucket's full
                                    ' value.
                                    nv3.Nivel3.DcCIndireto(nv).AcrescentaTotais(nv4.Nivel4.DcCIndireto(nv).PD, nv4.Nivel4.DcCIndireto(nv).PND, nv4.Nivel4.DcCIndireto(nv).Func, nv4.Nivel4.DcCIndireto(nv).A, nv4.Nivel4.DcCIndireto(nv).O, nv4.Nivel4.DcCIndireto(nv).Total)
                                Next

                            Next

                            ' Level 1 is fed from the level-2 value set above, not from the sum of
                            ' the shares passed down.
                            LEnsino.Nivel1.DcCIndireto(nv).AcrescentaTotais(nv2.Nivel2.DcCIndireto(nv).PD, nv2.Nivel2.DcCIndireto(nv).PND, nv2.Nivel2.DcCIndireto(nv).Func, nv2.Nivel2.DcCIndireto(nv).A, nv2.Nivel2.DcCIndireto(nv).O, nv2.Nivel2.DcCIndireto(nv).Total)
                        End If
                    Next
                Next
            Else
                ' Flattens the level-3 entries from every level-2 entry, so the code-95 count can
                ' look across the whole teaching line.
                Dim aNv3 = LEnsino.ListaNiveis2.SelectMany(Function(x) x.ListaNiveis3).ToList
                '''Custos indiretos Ansr
                For Each nv As Integer In listacod
                    Dim CodOrigem As String = nv
                    For Each nv2 In LEnsino.ListaNiveis2
                        For Each nv3 In nv2.ListaNiveis3
                            ' Two keys derived from the level-3 ContaPOC; only the code-95 count
                            ' below uses them.
                            Dim ContaOutras1 = SAnalitica.DevCodEscolaPorContaPOC9(nv3.Nivel3.ContaPOC)
                            Dim ContaOutras2 = GetCodNivelCodigoConta(nv3.Nivel3.ContaPOC)
                            Dim resp As DTOResumoAnalitica = Nothing
                            Dim QTdresp As Integer = 1
                            If CodNivel1 = 95 Then 'ase
                                ' Counts level-3 entries anywhere in the line whose ContaPOC
                                ' equals ContaOutras1 and which hold a level-4 entry with ContaPOC
                                ' ContaOutras2. If more than one matches and a summary exists, the
                                ' summary is divided among them, e.g. a Total of 600 over 2 gives
                                ' 300.
                                Dim cont = aNv3.FindAll(Function(x) x.Nivel3.ContaPOC = ContaOutras1 And x.ListaNiveis4.Exists(Function(y) y.Nivel4.ContaPOC = ContaOutras2)).Count

                                ' For code 95 the summary is found by the level-3 account, not by
                                ' the code, so each code in listacod finds the same summary for
                                ' this level-3 entry.
                                resp = lista.Find(Function(x) x.ContaPOC = nv3.Nivel3.ContaPOC)
                                If resp IsNot Nothing Then
                                    If cont > 1 Then
                                        QTdresp = cont
                                    End If
                                End If

                            Else
                                resp = lista.Find(Function(x) x.ContaPOC = CodOrigem)
                            End If

                            ' Continue For skips only this level-3 entry; the level-2 bucket is
                            ' still added to level 1 after the loop.
                            If resp Is Nothing Then

                                Continue For
                            Else
                                ' Level 3 is overwritten with the summary, divided by QTdresp when
                                ' it is shared.
                                nv3.Nivel3.DcCIndireto(nv).SetValores(resp.PD / QTdresp, resp.PND / QTdresp, resp.Func / QTdresp, resp.A / QTdresp, resp.O / QTdresp, resp.Total / QTdresp)

                                For Each nv4 In nv3.ListaNiveis4
                                    For Each nv5 In nv4.ListaNiveis5
                                        Dim PD As Decimal = 0, PND As Decimal = 0, Func As Decimal = 0, A As Decimal = 0, O As Decimal = 0, Total As Decimal = 0
                                        ' Same student-based share as the level-2 branch, but
                                        ' divided first. For example, a level-3 Total of 600 with
                                        ' 120 students gives 5 per student, and 150 for a level-5
                                        ' entry with 30. Zero students at level 3 leaves all
                                        ' values at 0.
                                        If nv3.Nivel3.NumAlunos <> 0 Then
                                            PD = (nv3.Nivel3.DcCIndireto(nv).PD / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                            PND = (nv3.Nivel3.DcCIndireto(nv).PND / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                            Func = (nv3.Nivel3.DcCIndireto(nv).Func / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                            O = (nv3.Nivel3.DcCIndireto(nv).O / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                            A = (nv3.Nivel3.DcCIndireto(nv).A / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                            Total = (nv3.Nivel3.DcCIndireto(nv).Total / nv3.Nivel3.NumAlunos) * nv5.Nivel5.NumAlunos
                                        End If

                                        nv5.Nivel5.DcCIndireto(nv).SetValores(PD, PND, Func, A, O, Total)
                                        Dim sv = nv5.Nivel5.DcCIndireto(nv)
                                        Dim qtd = nv5.ListaOutros.Count

                                        For Each out In nv5.ListaOutros
                                            out.DcCIndireto(nv).SetValores(sv.PD / qtd, sv.PND / qtd, sv.Func / qtd, sv.A / qtd, sv.O / qtd, sv.Total / qtd)
                                        Next

                                        nv4.Nivel4.DcCIndireto(nv).AcrescentaTotais(sv.PD, sv.PND, sv.Func, sv.A, sv.O, sv.Total)
                                    Next
                                Next
                                Dim cp = nv3.Nivel3.DcCIndireto(nv)
                                ' The level-3 value, not the sum of its level-5 shares, is what
                                ' level 2 accumulates.
                                nv2.Nivel2.DcCIndireto(nv).AcrescentaTotais(cp.PD, cp.PND, cp.Func, cp.A, cp.O, cp.Total)
                            End If
                        Next

                        ' Runs once per level-2 entry and code, after all its level-3 entries.
                        ' Level 1 therefore receives whatever the level-2 bucket holds, even when
                        ' none of its level-3 entries matched.
                        Dim r = nv2.Nivel2.DcCIndireto(nv)
                        LEnsino.Nivel1.DcCIndireto(nv).AcrescentaTotais(r.PD, r.PND, r.Func, r.A, r.O, r.Total)
                    Next

                Next
            End If
        End Sub

    End Class
End Namespace
