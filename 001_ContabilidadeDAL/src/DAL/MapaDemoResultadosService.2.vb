Imports ContabilidadeDAL.DALContab
Imports System.Data
Imports SubSonic
Imports SubSonic.sqlquery
Imports ContabilidadeDAL.DAL
Imports MilaLia
Imports MilaLia.Core.Extensions.Data
Imports System.Data.SqlClient
Imports Xceed.Words.NET


Namespace DAL
Partial Public Class MapaDemoResultadosService

#Region "Demo Resultados Modelo POC"

    ''' <summary>
    ''' Builds the revenue rows of the POC-model income statement, either computed from the trial
    ''' balance or read back from a saved statement. For a new statement (PK = 0), each line nets
    ''' credits against debits for one account group in LdtoBal, and takes its prior-year amount
    ''' from last year's rows in Lant. The running subtotals B, D and F are then built from lines
    ''' already added, so the order of the Add calls sets both row order and what each subtotal
    ''' covers. For a saved statement, the rows come straight from the value table, filtered by FK
    ''' and type "P", with no recalculation.
    ''' </summary>
    Private Function GetProveitos(PK As Integer, LdtoBal As List(Of DALDTOs.DTOBalancetePOC), LdtoBalAnt As List(Of DALDTOs.DTOBalancetePOC), AnoEconomico As Integer, Lant As List(Of DALDTOs.DTODemoResultadosPOCRegisto)) As List(Of DALDTOs.DTODemoResultadosPOCRegisto)
        Dim Lresult As New List(Of DALDTOs.DTODemoResultadosPOCRegisto)
        Dim comAnterior As Boolean
        ' Prior-year figures are filled in only from 2017 on. For earlier years every prior-year
        ' column is zero, whatever Lant holds.
        comAnterior = (AnoEconomico >= 2017)

        ' PK 0 means the statement has not been saved yet, so it is built from the trial balance.
        ' Any other PK reads back the saved revenue rows ("P") for that statement.
        If PK = 0 Then
            Dim vendasA As Decimal
            Dim vendasB As Decimal
            Dim vendasAnt As Decimal
            ' Each line is credits minus debits over every account whose code starts with the
            ' prefix, sub-accounts included. For example, 711 credits 1000 and debits 150 give
            ' 850.
            vendasA = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("711")).Sum(Function(x) CDec(x._SaldoCredito))
            vendasB = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("711")).Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                vendasAnt = 0
            Else
                ' The prior year is taken from last year's statement rows by their account tag,
                ' not from a trial balance. Subtotal rows carry an empty tag, so no prefix filter
                ' ever picks them up.
                vendasAnt = Lant.Where(Function(x) x._ContaPOC.StartsWith("711")).Sum(Function(x) CDec(x._ValorAno))
            End If
            ' The constructor arguments match the columns used in the load branch below: key (0
            ' for an unsaved row), line label, account tag, current-year value and prior-year
            ' value.
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "1", "711", vendasA - vendasB, vendasAnt))

            Dim presResA As Decimal
            Dim presResB As Decimal
            Dim presResAnt As Decimal
            presResA = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("712")).Sum(Function(x) CDec(x._SaldoCredito))
            presResB = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("712")).Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                presResAnt = 0
            Else
                presResAnt = Lant.Where(Function(x) x._ContaPOC.StartsWith("712")).Sum(Function(x) CDec(x._ValorAno))
            End If
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "2", "712", presResA - presResB, presResAnt))

            Dim cmvmcA As Decimal
            Dim cmvmcB As Decimal
            Dim cmvmcant As Decimal
            ' Left(code, 2) = "72" selects the same accounts as StartsWith("72") for any non-null
            ' code. A code shorter than two characters yields itself, so it never matches. Left
            ' returns an empty string for Nothing, where StartsWith would throw.
            cmvmcA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "72").Sum(Function(x) CDec(x._SaldoCredito))
            cmvmcB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "72").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                cmvmcant = 0
            Else
                cmvmcant = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "72").Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "3", "72", cmvmcA - cmvmcB, cmvmcant))
            ' Line "4" is always added with zero in both columns. It adds nothing to subtotal B,
            ' and if a later year reads these rows as Lant, the "72" filter picks it up as a zero.
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "4", "72", 0, 0))


            Dim fseA As Decimal
            Dim fseB As Decimal
            Dim fseAnt As Decimal
            fseA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "75").Sum(Function(x) CDec(x._SaldoCredito))
            fseB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "75").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                fseAnt = 0
            Else
                fseAnt = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "75").Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "5", "75", fseA - fseB, fseAnt))

            Dim txA As Decimal
            Dim txB As Decimal
            Dim txAnt As Decimal
            txA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "73").Sum(Function(x) CDec(x._SaldoCredito))
            txB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "73").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                txAnt = 0
            Else
                txAnt = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "73").Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "6", "73", txA - txB, txAnt))

            Dim prec1A As Decimal
            Dim prec1B As Decimal
            Dim prec1Ant As Decimal
            prec1A = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("741")).Sum(Function(x) CDec(x._SaldoCredito))
            prec1B = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("741")).Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                prec1Ant = 0
            Else

                prec1Ant = Lant.Where(Function(x) x._ContaPOC.StartsWith("741")).Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "7", "741", prec1A - prec1B, prec1Ant))

            Dim prec2A As Decimal
            Dim prec2B As Decimal
            Dim prec2Ant As Decimal
            ' Subgroups 742 and 743 are merged into line "8", which is tagged "742" only. The
            ' prior-year filter still matches saved rows tagged either "742" or "743".
            prec2A = LdtoBal.Where(Function(x) {"742", "743"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoCredito))
            prec2B = LdtoBal.Where(Function(x) {"742", "743"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                prec2Ant = 0
            Else

                prec2Ant = Lant.Where(Function(x) {"742", "743"}.Contains(Left(x._ContaPOC, 3))).Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "8", "742", prec2A - prec2B, prec2Ant))

            Dim impA As Decimal
            Dim impB As Decimal
            Dim impAnt As Decimal
            impA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "76").Sum(Function(x) CDec(x._SaldoCredito))
            impB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "76").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                impAnt = 0
            Else
                impAnt = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "76").Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "9", "76", impA - impB, impAnt))

            Dim provA As Decimal
            Dim provAnt As Decimal
            provA = Lresult.Sum(Function(x) CDec(x._ValorAno))
            provAnt = Lresult.Sum(Function(x) CDec(x._ValorAnoAnterior))
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "B", "", provA, provAnt))
            Dim juroA As Decimal
            Dim juroB As Decimal
            Dim juroAnt As Decimal
            ' Group 78 is added after B, so it lies outside B and enters only at D.
            juroA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "78").Sum(Function(x) CDec(x._SaldoCredito))
            juroB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "78").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                juroAnt = 0
            Else

                juroAnt = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "78").Sum(Function(x) CDec(x._ValorAno))
            End If
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "10", "78", juroA - juroB, juroAnt))

            Dim aa As Decimal
            Dim bb As Decimal
            aa = provA + (juroA - juroB)
            ' The prior-year D follows the same rule: provAnt plus juroAnt, which is zero whenever
            ' comAnterior is false.
            bb = provAnt + juroAnt
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "D", "", aa, bb))


            Dim passistA As Decimal
            Dim passistB As Decimal
            Dim passistAnt As Decimal
            ' Group 79 comes after D and is folded in only at F.
            passistA = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "79").Sum(Function(x) CDec(x._SaldoCredito))
            passistB = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "79").Sum(Function(x) CDec(x._SaldoDebito))
            If comAnterior = False Then
                passistAnt = 0
            Else
                passistAnt = Lant.Where(Function(x) Left(x._ContaPOC, 2) = "79").Sum(Function(x) CDec(x._ValorAno))
            End If

            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "11", "79", passistA - passistB, passistAnt))

            ' F is D plus the net of group 79. The prior-year column follows the same chain:
            ' provAnt, then bb, then plus passistAnt.
            Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(0, "F", "", aa + (passistA - passistB), bb + passistAnt))

        Else
            ' No sort order is requested, so saved rows come back in whatever order the database
            ' returns them.
            Dim CmdM = DB.Select().From(M_DemonstracaoResultadoPOCValor.Schema).Where(M_DemonstracaoResultadoPOCValor.Columns.FK_DemonstracaoResultadoPOC).IsEqualTo(PK) _
             .And(M_DemonstracaoResultadoPOCValor.Columns.TipoResultado).IsEqualTo("P")
            ' The saved rows are read from the first table of the returned DataSet.
            Dim ds As DataSet = CmdM.ExecuteDataSet

            ' If the statement has no type "P" rows, the loop adds nothing and an empty list is
            ' returned.
            For Each rw As DataRow In ds.Tables(0).Rows
                ' Null columns fall back to 0, an empty string or 0.0, so a partial row still
                ' loads as a zero line.
                Lresult.Add(New DALDTOs.DTODemoResultadosPOCRegisto(rw.Try("PK_DemonstracaoResultadoPOCValor", 0),
                                                                    rw.Try("LinhaRegisto", ""),
                                                                    rw.Try("ContaPOC", ""),
                                                                    rw.Try("Valor", 0.0),
                                                                    rw.Try("ValorAnoAnterior", 0.0)
                                                        ))
            Next

        End If


        ' For PK = 0 the list always holds 14 rows in this order: 1 to 9, B, 10, D, 11, F. For a
        ' saved statement it holds exactly the rows stored for it.
        Return Lresult
    End Function

#End Region
End Class

End Namespace
