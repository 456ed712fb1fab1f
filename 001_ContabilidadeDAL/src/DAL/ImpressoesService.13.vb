' Builds the data for printing the C037 map. ImprimirMapaC037_2023 collects paid charges with a
' nonzero RDF number for one school, funding source and payment-date range, and can add matching
' charges from the ASE database. It splits them into pages of 200 and lays each page out as up to
' 40 rows of five document/value column pairs. ImprimirMapaC037_Guias reads guias either from
' G_GuiaCompRec or as per-guia saldo sums from G_GuiaRepSaldos, and returns them as one table in
' the same twelve-column shape. Neither method keeps state between calls.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports DALSASE = InovarDal.DALSASE

Namespace DAL
Partial Public Class ImpressoesService
    ''' <summary>
    ''' Devolve Uma lista de DataTables para a impresso do Mapa C037
    ''' </summary>
    Public Function ImprimirMapaC037_2023(ByVal idEscola As Integer, ByVal ff As String, ClassifEcon As String, ByVal dataInicio As String, ByVal dataFim As String, ByVal usaAse As Boolean) As List(Of DataTable)

        Dim lista As New List(Of DataTable)
        Dim U As New UtilService

        ' Only the first two characters of ClassifEcon matter here. A value starting with "06"
        ' keeps every classification whose first two digits are not '07', and any other value
        ' keeps only those starting with '07'. The same fragment is reused in the ASE query below.
        Dim restoClassif As String = If(ClassifEcon.StartsWith("06"), "<>'07'", "='07'")

        ' Selects only the RDF number and the total with VAT, in that order. The ASE rows appended
        ' later are added by position and depend on this two-column order.
        Dim strSql As String = DB.Select(M_Encargo.Columns.NumeroRDF, M_Encargo.Columns.ValorTotalComIva).From(M_Encargo.Schema) _
                      .InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                      .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                      .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                      .BuildSqlStatement
        ' RDF number 0 is excluded. School and funding source go in as @idEscola and @ff, while
        ' the payment-date range is the text returned by U.SQLIsBetween for both dates cut to
        ' their date part.
        strSql += "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @idEscola) AND (" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " = @ff) AND LEFT(" & D_ClassificacaoEconomica.Columns.Classificacao & ",2) " & restoClassif & " AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) AND (" & U.SQLIsBetween(M_Encargo.Columns.DataPagamento, UtilService.CDateMinha(dataInicio).Date, UtilService.CDateMinha(dataFim).Date) & ") "
        strSql += "ORDER BY " & M_Encargo.Columns.NumeroRDF

        Dim Dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                    strSql,
                                    SQL.Parameter("idEscola", idEscola),
                                    SQL.Parameter("ff", ff))

        If usaAse Then
            'vai buscar as despesas do ASE
            strSql = DALSASE.DB.Select(DALSASE.Encargo.Columns.NumeroRDF, DALSASE.Encargo.Columns.ValorTotalComIva, DALSASE.Encargo.Columns.ClEconomica, DALSASE.Encargo.Columns.Fk_Folio).From(DALSASE.Encargo.Schema).BuildSqlStatement
            ' Applies the same filters to the ASE Encargo table, which holds funding source and
            ' classification in its own Ff and ClEconomica columns instead of through joins. Rows
            ' with a null or empty classification are dropped before the two-digit test.
            strSql += "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @idEscola) AND (" & DALSASE.Encargo.Columns.Ff & " = @ff) AND (" & DALSASE.Encargo.Columns.NumeroRDF & " <> 0) AND (" & U.SQLIsBetween(DALSASE.Encargo.Columns.DataPagamento, UtilService.CDateMinha(dataInicio).Date, UtilService.CDateMinha(dataFim).Date) & ")  AND (ISNULL(" & DALSASE.Encargo.Columns.ClEconomica & ",'') <> '') AND LEFT(" & DALSASE.Encargo.Columns.ClEconomica & ",2) " & restoClassif & " ORDER BY " & DALSASE.Encargo.Columns.NumeroRDF

            Dim dtase As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse,
                                        strSql,
                                        SQL.Parameter("idEscola", idEscola),
                                        SQL.Parameter("ff", ff))

            ' ASE rows are appended to Dt by position, so they fill NumeroRDF and
            ' ValorTotalComIva. ClEconomica is read only for the blank check, and missing values
            ' fall back to 0 through DataRows.Try.
            For Each r As DataRow In dtase.Rows
                Dim c As String = DataRows.Try(r, "ClEconomica", "")
                If Trim(c) = "" Then Continue For
                Dt.Rows.Add(DataRows.Try(r, "NumeroRDF", 0), DataRows.Try(Of Double)(r, "ValorTotalComIva", 0))
            Next
            Dt.AcceptChanges()
        End If

        Dim dic As New Dictionary(Of Integer, DataTable)

        'valor definido para cada folha
        Dim regPorFolha As Integer = 200
        ' Page count rounds up. For example, 450 rows gives 450/200 = 2.25, so 3 pages: two full
        ' pages of 200 and a last page of 50.
        Dim nFolhas As Integer = CInt(Math.Ceiling(CDbl(Dt.Rows.Count) / CDbl(regPorFolha)))

        If nFolhas = 0 And Dt.Rows.Count <> 0 Then
            nFolhas = 1
        End If

        ' Holds rows already placed on a page. Each page pass rescans the whole sorted selection
        ' and skips these rows, so a row lands on at most one page.
        Dim lstTratados As New List(Of DataRow)()

        For p As Integer = 1 To nFolhas
            Dim count As Integer = 1
            Dim dt1 As New DataTable
            Dim TemRegistos As Boolean = False
            dt1.Columns.Add("NumeroRDF", GetType(Integer))
            dt1.Columns.Add("ValorTotalComIva", GetType(Double))
            dt1.AcceptChanges()

            ' Dt.Select re-sorts the combined rows by NumeroRDF, which interleaves ASE rows with
            ' the main ones, and leaves out rows whose RDF number is not above zero.
            For Each dr1 As DataRow In Dt.Select("NumeroRDF > 0", "NumeroRDF ASC")

                If lstTratados.Contains(dr1) Then
                    Continue For
                End If

                ' count is the 1-based position of the current row on this page. At 200 the row
                ' closes the page: the page is stored under its number p and the scan stops,
                ' leaving the remaining rows for the next p.
                If count = regPorFolha Then
                    dt1.Rows.Add(CInt(dr1("NumeroRDF")), CDbl(dr1("ValorTotalComIva")))
                    dt1.AcceptChanges()
                    lstTratados.Add(dr1)
                    TemRegistos = True
                    dic.Add(p, dt1)
                    count = 1

                    Exit For
                End If

                dt1.Rows.Add(CInt(dr1("NumeroRDF")), CDbl(dr1("ValorTotalComIva")))
                dt1.AcceptChanges()
                lstTratados.Add(dr1)
                count = count + 1
            Next

            ' A page that never reached 200 rows is stored here once. The ContainsKey check
            ' prevents a second Add with the same key, which would throw.
            If TemRegistos Then
                Continue For
            Else
                If dic.ContainsKey(p) Then
                    Continue For
                End If
                dic.Add(p, dt1)
            End If
        Next

        ' Each stored page becomes its own print table and is added to the result in the order of
        ' the dictionary keys.
        For Each key As Integer In dic.Keys
            Dim dtPagina As New DataTable

            With dtPagina
                .Columns.Add("Pagina", GetType(Integer))
                .Columns.Add("Ordem", GetType(Integer))
                .Columns.Add("Doc1", GetType(Integer))
                .Columns.Add("Valor1", GetType(Double))
                .Columns.Add("Doc2", GetType(Integer))
                .Columns.Add("Valor2", GetType(Double))
                .Columns.Add("Doc3", GetType(Integer))
                .Columns.Add("Valor3", GetType(Double))
                .Columns.Add("Doc4", GetType(Integer))
                .Columns.Add("Valor4", GetType(Double))
                .Columns.Add("Doc5", GetType(Integer))
                .Columns.Add("Valor5", GetType(Double))
                .AcceptChanges()
            End With

            ' count1 numbers the page's rows from 1 so they can be split into five columns of 40.
            Dim count1 As Integer = 1

            Dim lista1 As New List(Of String)
            Dim lista2 As New List(Of String)
            Dim lista3 As New List(Of String)
            Dim lista4 As New List(Of String)
            Dim lista5 As New List(Of String)
            For Each dr As DataRow In dic(key).Rows

                Dim valor As Double = 0
                Dim docId As Integer = 0

                If Not dr("NumeroRDF") Is DBNull.Value Then
                    docId = CInt(dr("NumeroRDF"))
                End If
                If Not dr("ValorTotalComIva") Is DBNull.Value Then
                    valor = CDbl(dr("ValorTotalComIva"))
                End If

                Dim teste As Boolean = True

                ' Select Case True runs the first Case whose condition is true. Positions 1-40 go
                ' to column 1, 41-80 to column 2, and so on up to 161-200 in column 5. Each entry
                ' is kept as "docId#valor" text and split again below.
                Select Case teste
                    Case count1 >= 1 And count1 <= 40
                        lista1.Add(docId & "#" & valor)
                    Case count1 > 40 And count1 <= 80
                        lista2.Add(docId & "#" & valor)
                    Case count1 > 80 And count1 <= 120
                        lista3.Add(docId & "#" & valor)
                    Case count1 > 120 And count1 <= 160
                        lista4.Add(docId & "#" & valor)
                    Case count1 > 160 And count1 <= 200
                        lista5.Add(docId & "#" & valor)

                End Select

                count1 = count1 + 1
            Next


            ' Column 1 is always the longest list, so it sets the number of rows, at most 40 per
            ' page. For example, a 95-row page puts 40 entries in lista1, 40 in lista2 and 15 in
            ' lista3. That gives 40 rows, where only the first 15 carry Doc3/Valor3 and all others
            ' keep 0 in columns 3 to 5.
            Dim conta As Integer = lista1.Count - 1
            For x As Integer = 0 To conta

                Dim docId1 As Integer = 0
                Dim valor1 As Double = 0
                Dim docId2 As Integer = 0
                Dim valor2 As Double = 0
                Dim docId3 As Integer = 0
                Dim valor3 As Double = 0
                Dim docId4 As Integer = 0
                Dim valor4 As Double = 0
                Dim docId5 As Integer = 0
                Dim valor5 As Double = 0

                Dim array() As String = Split(lista1(x), "#")
                docId1 = CInt(array(0))
                ' The value travels through text using the current culture's number format both
                ' when joined and when parsed back.
                valor1 = CDbl(array(1))

                If lista2.Count > x Then
                    Dim array1() As String = Split(lista2(x), "#")
                    docId2 = CInt(array1(0))
                    valor2 = CDbl(array1(1))
                End If

                If lista3.Count > x Then
                    Dim array1() As String = Split(lista3(x), "#")
                    docId3 = CInt(array1(0))
                    valor3 = CDbl(array1(1))
                End If

                If lista4.Count > x Then
                    Dim array1() As String = Split(lista4(x), "#")
                    docId4 = CInt(array1(0))
                    valor4 = CDbl(array1(1))
                End If

                If lista5.Count > x Then
                    Dim array1() As String = Split(lista5(x), "#")
                    docId5 = CInt(array1(0))
                    valor5 = CDbl(array1(1))
                End If

                ' Pagina and Ordem are written as 1 on every row. The split into pages shows only
                ' in which table of the returned list a row belongs to.
                dtPagina.Rows.Add(1, 1, docId1, valor1, docId2, valor2, docId3, valor3, docId4, valor4, docId5, valor5)
            Next

            dtPagina.AcceptChanges()

            lista.Add(dtPagina)
        Next

        ' With no matching rows nFolhas is 0, no page is built and the list comes back empty.
        Return lista
    End Function

    ''' <summary>
    ''' Pesquisa as guias na tabela G_GuiaCompRec consoante o atributo Mapa_UsaFundoManutencao
    ''' </summary>
    Public Function ImprimirMapaC037_Guias(ByVal IDEscola As Integer, ByVal FF As String, ClassifEcon As String, ByVal DataInicio As String, ByVal DataFim As String, ByVal FundoManutencao As Boolean) As DataTable

        ' Same twelve-column layout as the page tables of ImprimirMapaC037_2023.
        Dim dt As New DataTable
        With dt
            .Columns.Add("Pagina", GetType(Integer))
            .Columns.Add("Ordem", GetType(Integer))
            .Columns.Add("Doc1", GetType(Integer))
            .Columns.Add("Valor1", GetType(Double))
            .Columns.Add("Doc2", GetType(Integer))
            .Columns.Add("Valor2", GetType(Double))
            .Columns.Add("Doc3", GetType(Integer))
            .Columns.Add("Valor3", GetType(Double))
            .Columns.Add("Doc4", GetType(Integer))
            .Columns.Add("Valor4", GetType(Double))
            .Columns.Add("Doc5", GetType(Integer))
            .Columns.Add("Valor5", GetType(Double))
            .AcceptChanges()
        End With

        Dim strSql As String = ""

        Dim parms As New List(Of System.Data.SqlClient.SqlParameter)
        ' Dates are passed as text and converted in SQL with style 105, so DataInicio and DataFim
        ' are read in day-month-year order.
        parms.Add(SQL.Parameter("DataInicio", DataInicio))
        parms.Add(SQL.Parameter("DataFim", DataFim))

        Dim dtPagas As DataTable

        ' This path filters G_GuiaCompRec on school, nonzero value and payment date only. FF and
        ' ClassifEcon are not used here.
        If FundoManutencao Then
            strSql = DB.Select(G_GuiaCompRec.Columns.NGuia, G_GuiaCompRecDescriminada.Columns.Valor).From(G_GuiaCompRec.Schema).BuildSqlStatement
            strSql += "WHERE (" & Tables.G_GuiaCompRec & "." & G_GuiaCompRec.Columns.FK_Escola & " = @IDEscola) AND (" & G_GuiaCompRec.Columns.Valor & " <> 0) AND (" & G_GuiaCompRec.Columns.Pagamento & " BETWEEN CONVERT(datetime, @DataInicio, 105) AND CONVERT(datetime, @DataFim, 105)) "
            strSql += "ORDER BY " & G_GuiaCompRec.Columns.NGuia & " "


        Else
            ' Otherwise the discriminated saldo lines are summed per guia number, filtered by
            ' school and by funding source through the joined D_FonteFinanciamento.
            strSql = DB.Select(G_GuiaRepSaldos.Columns.NGuia, "SUM(" & G_GuiaRepSaldosDiscriminada.Columns.Saldo & ") AS Valor").From(G_GuiaRepSaldos.Schema) _
                                .InnerJoin(G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn, G_GuiaRepSaldos.PK_GuiaRepSaldosColumn) _
                                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldosDiscriminada.FK_FonteFinanciamentoColumn) _
                                .BuildSqlStatement
            strSql += "WHERE (" & Tables.G_GuiaRepSaldos & "." & G_GuiaRepSaldos.Columns.FK_Escola & " = @IDEscola) AND (" & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " = @FF) "


            ' The year of DataInicio picks the classification rule. From 2023 on it uses the same
            ' two-digit '07' test as ImprimirMapaC037_2023, and before 2023 it requires an exact
            ' rubrica match through @ClassifEcon.
            Dim ano = UtilService.CDateMinha(DataInicio).Year
            parms.Add(SQL.Parameter("FF", FF))
            If ano >= 2023 Then
                If ClassifEcon.StartsWith("06") Then
                    strSql += "AND LEFT(" & G_GuiaRepSaldosDiscriminada.Columns.Rubrica & ",2) <> '07' "
                Else
                    strSql += "AND LEFT(" & G_GuiaRepSaldosDiscriminada.Columns.Rubrica & ",2) = '07' "
                End If

            Else
                strSql += "AND (" & G_GuiaRepSaldosDiscriminada.Columns.Rubrica & " = @ClassifEcon) "
                parms.Add(SQL.Parameter("ClassifEcon", ClassifEcon))
            End If
            ' The nonzero-saldo test applies to each discriminated line before the SUM, and GROUP
            ' BY NGuia gives one row per guia with the summed value in the Valor column.
            strSql += "AND (" & G_GuiaRepSaldosDiscriminada.Columns.Saldo & " <> 0) AND (" & G_GuiaRepSaldos.Columns.Pagamento & " BETWEEN CONVERT(datetime, @DataInicio, 105) AND CONVERT(datetime, @DataFim, 105)) "
            strSql += "GROUP BY " & G_GuiaRepSaldos.Columns.NGuia & " "

            strSql += "ORDER BY " & G_GuiaRepSaldos.Columns.NGuia & " "

        End If

        ' School goes in as its own parameter next to the list built above. That list holds the
        ' two dates and, in the saldos path, FF and sometimes ClassifEcon.
        dtPagas = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade,
                                        strSql,
                                        SQL.Parameter("IDEscola", IDEscola),
                                        parms.ToArray)

        Dim count1 As Integer = 1


        Dim lista1 As New List(Of String)
        Dim lista2 As New List(Of String)
        Dim lista3 As New List(Of String)
        Dim lista4 As New List(Of String)
        Dim lista5 As New List(Of String)
        For Each dr As DataRow In dtPagas.Rows

            Dim valor As Double = 0
            Dim docId As Integer = 0

            ' A null guia number or value is kept as 0 instead of being skipped.
            If Not dr("NGuia") Is DBNull.Value Then
                docId = CInt(dr("NGuia"))
            End If
            If Not dr("Valor") Is DBNull.Value Then
                valor = UtilService.Arredonda(CDbl(dr("Valor")), 2)
            End If

            Dim teste As Boolean = True

            ' Uses the same 40-per-column split as ImprimirMapaC037_2023, but on a single table
            ' with no paging. A row at position 201 or later matches no Case and is placed in no
            ' column.
            Select Case teste
                Case count1 >= 1 And count1 <= 40
                    lista1.Add(docId & "#" & valor)
                Case count1 > 40 And count1 <= 80
                    lista2.Add(docId & "#" & valor)
                Case count1 > 80 And count1 <= 120
                    lista3.Add(docId & "#" & valor)
                Case count1 > 120 And count1 <= 160
                    lista4.Add(docId & "#" & valor)
                Case count1 > 160 And count1 <= 200
                    lista5.Add(docId & "#" & valor)

            End Select

            count1 = count1 + 1
        Next


        ' Rows follow column 1 as before, so the table has at most 40 rows and has none when the
        ' query returns nothing.
        Dim conta As Integer = lista1.Count - 1
        For x As Integer = 0 To conta

            Dim docId1 As Integer = 0
            Dim valor1 As Double = 0
            Dim docId2 As Integer = 0
            Dim valor2 As Double = 0
            Dim docId3 As Integer = 0
            Dim valor3 As Double = 0
            Dim docId4 As Integer = 0
            Dim valor4 As Double = 0
            Dim docId5 As Integer = 0
            Dim valor5 As Double = 0

            Dim array() As String = Split(lista1(x), "#")
            docId1 = CInt(array(0))
            valor1 = CDbl(array(1))

            If lista2.Count > x Then
                Dim array1() As String = Split(lista2(x), "#")
                docId2 = CInt(array1(0))
                valor2 = CDbl(array1(1))
            End If

            If lista3.Count > x Then
                Dim array1() As String = Split(lista3(x), "#")
                docId3 = CInt(array1(0))
                valor3 = CDbl(array1(1))
            End If

            If lista4.Count > x Then
                Dim array1() As String = Split(lista4(x), "#")
                docId4 = CInt(array1(0))
                valor4 = CDbl(array1(1))
            End If

            If lista5.Count > x Then
                Dim array1() As String = Split(lista5(x), "#")
                docId5 = CInt(array1(0))
                valor5 = CDbl(array1(1))
            End If

            ' Every row again gets 1 for Pagina and Ordem, and empty column slots keep 0 for both
            ' document and value.
            dt.Rows.Add(1, 1, docId1, valor1, docId2, valor2, docId3, valor3, docId4, valor4, docId5, valor5)
        Next
        dt.AcceptChanges()

        Return dt
    End Function

End Class
End Namespace
