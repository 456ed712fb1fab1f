' Builds the cost lines of a results statement under the POC chart of accounts as a list of
' DTODemoResultadosPOCRegisto rows. GetCustos takes one of two paths. When PK is 0, it computes
' each line from the current trial balance and, for economic years from 2017 on, takes the
' comparative value from the previous-year rows in Lant. For any other PK, it reads the stored
' cost values for that statement from the database. In the computed path, the total rows depend on
' the order in which rows are added to ListaFinal.
Imports SubSonic
Imports TribunalContasModels
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Web
Namespace DAL
Partial Public Class MapaDemoResultadosService


    ''' <summary>
    ''' Each computed line's current value is debit minus credit over its account prefix. For
    ''' example, group 612 with credits of 100 and debits of 250 gives 150. Line keys "1" to "12"
    ''' hold account rows, and "A", "C" and "E" hold totals.
    ''' </summary>
    Function GetCustos(PK As Integer, LdtoBal As List(Of DTOBalancetePOC), LdtoBalAnt As List(Of DTOBalancetePOC), AnoEconomico As Integer, Lant As List(Of DTODemoResultadosPOCRegisto)) As List(Of DTODemoResultadosPOCRegisto)
        Dim ListaFinal As New List(Of DTODemoResultadosPOCRegisto)

        ' Comparative figures are only filled for years 2017 and later. For 2016 or earlier, every
        ' previous-year value below is 0.
        Dim CalculoAnoAnterior = If(AnoEconomico >= 2017, True, False)


        '(+/-) 61 – VARIAÇÃO NA PRODUÇÃO
        If PK = 0 Then

            Dim A = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("612")).Sum(Function(x) CDec(x._SaldoCredito))
            Dim B = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("612")).Sum(Function(x) CDec(x._SaldoDebito))
        ' Both line "1" and line "2" read their previous-year value from Lant rows whose account
        ' starts with "61". They are told apart only by _TipoRegisto, which is "1" here and "2"
        ' for D1.
        Dim B1 = If(CalculoAnoAnterior, Lant.Where(Function(x) x._ContaPOC.StartsWith("61") And x._TipoRegisto = "1").Sum(Function(x) CDec(x._ValorAno)), 0)

            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "1", "61", B - A, B1))

            '(-) 616 – CUSTOS COM OS FORNECIMENTOS E SERVIÇOS EXTERNOS
            Dim C = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("616")).Sum(Function(x) CDec(x._SaldoCredito))
            Dim D = LdtoBal.Where(Function(x) x._ContaPoc.StartsWith("616")).Sum(Function(x) CDec(x._SaldoDebito))

        Dim D1 = If(CalculoAnoAnterior, Lant.Where(Function(x) x._ContaPOC.StartsWith("61") And x._TipoRegisto = "2").Sum(Function(x) CDec(x._ValorAno)), 0)


            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "2", "61", D - C, D1))


            ' b) 62 – CUSTOS COM O PESSOAL
            Dim E = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "62").Sum(Function(x) CDec(x._SaldoCredito))
            Dim F = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "62").Sum(Function(x) CDec(x._SaldoDebito))
        ' From here on, previous-year sums filter Lant by account prefix alone, without
        ' _TipoRegisto, so every matching row of Lant counts.
        Dim F1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "62").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "3", "62", F - E, F1))

            ' (-) 641 – IMPOSTOS INDIRECTOS
            Dim G = LdtoBal.Where(Function(x) {"641", "642"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoCredito))
            Dim H = LdtoBal.Where(Function(x) {"641", "642"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoDebito))
        Dim H1 = If(CalculoAnoAnterior, Lant.Where(Function(x) {"641", "642"}.Contains(Left(x._ContaPOC, 3))).Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "4", "641", H - G, H1))

            '(-) 643 – DEPRECIAÇÕES E AMORTIZAÇÕES
            Dim I = LdtoBal.Where(Function(x) {"643", "644", "645", "646", "647", "648"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoCredito))
            Dim J = LdtoBal.Where(Function(x) {"643", "644", "645", "646", "647", "648"}.Contains(Left(x._ContaPoc, 3))).Sum(Function(x) CDec(x._SaldoDebito))
        Dim J1 = If(CalculoAnoAnterior, Lant.Where(Function(x) {"643", "644", "645", "646", "647", "648"}.Contains(Left(x._ContaPOC, 3))).Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "5", "643", J - I, J1))

            '(-) 63 – PROVISÕES (AUMENTOS/REDUÇÕES)
            Dim K = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "63").Sum(Function(x) CDec(x._SaldoCredito))
            Dim L = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "63").Sum(Function(x) CDec(x._SaldoDebito))
        Dim L1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "63").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "6", "63", L - K, L1))

            '(-) 66 – GASTOS / REVERSÕES DE DEPRECIAÇÕES E DE AMORTIZAÇÕES
            Dim M = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "66").Sum(Function(x) CDec(x._SaldoCredito))
            Dim N = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "66").Sum(Function(x) CDec(x._SaldoDebito))
        Dim N1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "66").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "7", "66", N - M, N1))


            '(-) 67 – OUTROS CUSTOS E PERDAS OPERACIONAIS
            Dim O = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "67").Sum(Function(x) CDec(x._SaldoCredito))
            Dim P = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "67").Sum(Function(x) CDec(x._SaldoDebito))
        Dim P1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "67").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "8", "67", P - O, P1))

            '65 – CORREÇÕES DE VALOR RELATIVAS A PERÍODOS ANTERIORES
            Dim Q = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "65").Sum(Function(x) CDec(x._SaldoCredito))
            Dim R = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "65").Sum(Function(x) CDec(x._SaldoDebito))
        Dim R1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "65").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "9", "65", R - Q, R1))


            'TOTAL DE CUSTOS 
            Dim A1 = ListaFinal.Sum(Function(x) CDec(x._ValorAno))
            Dim B12 = ListaFinal.Sum(Function(x) CDec(x._ValorAnoAnterior))
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "A", "", A1, B12))

            ' SUBTOTAL DE CUSTOS 
            ' (+) 68 – OUTROS GASTOS E PERDAS
            Dim S = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "68").Sum(Function(x) CDec(x._SaldoCredito))
            Dim T = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "68").Sum(Function(x) CDec(x._SaldoDebito))
        Dim T1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "68").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "10", "68", T - S, T1))

            ' The subtotal adds group 68 (T - S, the same value as line "10") to total "A". For
            ' example, A1 = 1000 and T - S = 50 gives row "C" = 1050.
            Dim ST As Decimal = A1 + (T - S)
            Dim ST2 As Decimal = B12 + T1
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "C", "", ST, ST2))

            'TOTAL
            '(+) 69 – GASTOS E PERDAS DE FINANCIAMENTO
            Dim U = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "69").Sum(Function(x) CDec(x._SaldoCredito))
            Dim V = LdtoBal.Where(Function(x) Left(x._ContaPoc, 2) = "69").Sum(Function(x) CDec(x._SaldoDebito))
        Dim V1 = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "69").Sum(Function(x) CDec(x._ValorAno)), 0)
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "11", "69", V - U, V1))

            ' Row "E" extends the subtotal with the financing group 69. Continuing the example, V
            ' - U = 30 gives 1080.
            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "E", "", ST + (V - U), ST2 + V1))

            'RESULTADO LIQUIDO
            Dim VV = If(CalculoAnoAnterior, Lant.Where(Function(x) Left(x._ContaPOC, 2) = "88").Sum(Function(x) CDec(x._ValorAno)), 0)

            ListaFinal.Add(New DTODemoResultadosPOCRegisto(0, "12", "88", 0, VV))
        Else
            ' Loads the saved value rows for this statement whose TipoResultado is "C", so this
            ' list only contains cost rows.
            Dim DT = DB.Select.
                From(M_DemonstracaoResultadoPOCValor.Schema).
                Where(M_DemonstracaoResultadoPOCValor.Columns.FK_DemonstracaoResultadoPOC).IsEqualTo(PK).
                And(M_DemonstracaoResultadoPOCValor.Columns.TipoResultado).IsEqualTo("C").
                ExecuteDataSet

            ' Rows are copied in the order the query returns them, with no re-sorting by
            ' LinhaRegisto. Each field is read through row.Try with the column name and a value of
            ' the matching kind.
            For Each row As DataRow In DT.Tables(0).Rows
                ListaFinal.Add(New DTODemoResultadosPOCRegisto(row.Try("PK_DemonstracaoResultadoPOCValor", 0),
                                                               row.Try("LinhaRegisto", ""),
                                                               row.Try("ContaPOC", ""),
                                                                row.Try("Valor", 0.0R),
                                                               row.Try("ValorAnoAnterior", 0.0R)))
            Next


        End If
        ' In the computed path the list holds fifteen rows: twelve account lines plus totals "A",
        ' "C" and "E". In the stored path it holds as many rows as the query returned.
        Return ListaFinal
    End Function


End Class
End Namespace
