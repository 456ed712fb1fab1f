' Builds a per-funding-source revenue report as a dictionary keyed by funding source number,
' merging itemized revenue guide rows with the balances returned by
' ImprimeDicFonteFinanc_RelatorioReceitasC090. It also reads the year's revenue for one funding
' source from the year-specific ledger table, and lists groups where summed collection-guide
' document values differ from the sector budget value. The methods share no state: each creates
' its own services and runs its own parameterized SQL.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas
Imports InovarServices.DALDTOsSASE
Imports System.Data.SqlClient
Namespace DAL
Partial Public Class ImpressoesServiceNew


    ''' <summary>
    ''' Result lists hold one Receitas per economic classification within a source. Guide values
    ''' accumulate in NotaReceita, and C090 balances accumulate in InfoRubrica. A final pass then
    ''' sets treasury balances, remaps classifications for 2019 onward and flags entries not
    ''' applicable to the school.
    ''' </summary>
    Public Function ImprimeDicFonteFinanc_RelatorioReceitasC090a(anoEconomico As Integer, idEscola As Integer, dataInicial As Date, dataFinal As Date, lstff As List(Of DTOFonteFinanciamento)) As Dictionary(Of String, List(Of Receitas))
        Dim novoDicRel As New Dictionary(Of String, List(Of Receitas))


        ' This result supplies the Valor, Saldo_Anterior, Valor_Entradas and Valor_Saidas figures
        ' merged in the second loop below.
        Dim ODicParteGuias = ImprimeDicFonteFinanc_RelatorioReceitasC090(anoEconomico, idEscola, dataInicial, dataFinal, False)


        Dim aeService As New AnoEconomicoConfService()
        Dim tabelasService As New ContabilidadeDAL.DAL.TabelasService

        ' A null list falls back to the funding sources configured for column 5, the same column
        ' used for the rubric list below.
        If lstff Is Nothing Then
            lstff = tabelasService.GetListaFontesFinanciamentoDaColuna(anoEconomico, 5)
        End If
        ' The set filters both merge loops, so sources outside it never get a dictionary key.
        Dim sff = New HashSet(Of String)(lstff.Select(Function(x) x.Numero_FonteFianciamento))
        ' Only these rubrics supply PosseTesouroSI in the final pass; classifications not found
        ' here keep whatever initial value Receitas has.
        Dim lstRubricas As List(Of DTOColunas) = aeService.GetListaRubricas(anoEconomico, idEscola, 5, sff.ToList)

        Dim Query As String
        Query = DB.Select(G_GuiaReceitaDiscriminada.ValorColumn.QualifiedName, D_ReceitasEstado.Columns.Rubrica, D_ReceitasEstado.Columns.Designacao, D_FonteFinanciamento.Columns.NumFonteFinanciamento).From(G_GuiaReceitaDiscriminada.Schema) _
            .InnerJoin(G_GuiaReceita.PK_GuiaReceitaColumn, G_GuiaReceitaDiscriminada.FK_GuiaReceitaColumn) _
            .InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaReceitaDiscriminada.Fk_ReceitaEstadoColumn) _
            .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_ReceitasEstado.FK_FonteFinanciamentoColumn) _
            .BuildSqlStatement
        ' The filter is appended as raw text after the built statement. The dates go in as
        ' parameters, and only guides with a funds requisition number above zero and no deletion
        ' mark are kept.
        Query += "WHERE " & G_GuiaReceita.Columns.DataGuia & " BETWEEN @dataInicial AND @dataFinal AND " &
                 G_GuiaReceita.Columns.NRequisicaoFundos & " >0 AND " & G_GuiaReceita.DeletedOnColumn.QualifiedName &
                 " IS NULL ORDER BY " & D_ReceitasEstado.Columns.Rubrica & " ASC "

        Dim dtGuiasDescriminadas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query,
                                                  SQL.Parameter(Of Date)("dataInicial", dataInicial),
                                                  SQL.Parameter(Of Date)("dataFinal", dataFinal))

        Dim lstrubricas2019 As List(Of DTORubricasReceita2019)


        ' Only for 2024, and only when the interval starts on or before 30 June.
        If anoEconomico = 2024 AndAlso dataInicial <= New Date(anoEconomico, 6, 30) Then
            Dim dtInicial As Date = dataInicial
            Dim dtFinal As Date = dataFinal

            ' For 2024 only, collection guides up to 30 June are added. If the interval starts
            ' after that date, none are added.
            If dtFinal > New Date(anoEconomico, 6, 30) Then dtFinal = New Date(anoEconomico, 6, 30)

            ' Keeps the range ordered if dataFinal precedes the clamped start. Example: 2024-03-01
            ' to 2024-09-30 becomes 2024-03-01 to 2024-06-30.
            If dtInicial > dtFinal Then dtInicial = dtFinal

            ' Selects the same four columns as the guide query. Merge therefore places these rows
            ' under the same column names, and the loop below reads both sets alike.
            Dim dtGuiasCompRec As DataTable = DB.Select(G_GuiaCompRecDescriminada.ValorColumn.QualifiedName, D_ReceitasEstado.Columns.Rubrica, D_ReceitasEstado.Columns.Designacao, D_FonteFinanciamento.Columns.NumFonteFinanciamento) _
                .From(G_GuiaCompRecDescriminada.Schema) _
                .InnerJoin(G_GuiaCompRec.PK_GuiaCompRecColumn, G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn) _
                .InnerJoin(D_ReceitasEstado.PK_ReceitaEstadoColumn, G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn) _
                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_ReceitasEstado.FK_FonteFinanciamentoColumn) _
                .Where(G_GuiaCompRec.Columns.DataGuia).IsBetweenAnd(dtInicial.ToSqlDateTime(), dtFinal.ToSqlDateTime()) _
                .OrderAsc(D_ReceitasEstado.Columns.Rubrica) _
                .And(G_GuiaCompRec.Columns.NReqFundos).IsGreaterThan(0).ExecuteDataSet().Tables(0)


            If dtGuiasCompRec.Rows.Count > 0 Then
                dtGuiasDescriminadas.Merge(dtGuiasCompRec)
            End If
        End If



        If dtGuiasDescriminadas.Rows.Count > 0 Then
            For Each gd As DataRow In dtGuiasDescriminadas.Rows
                ' For each row, a value missing or unreadable as a number counts as 0. The row is
                ' skipped when its funding source is outside the requested set.
                Dim valor As Double = gd.Try(Of Double)(G_GuiaReceitaDiscriminada.Columns.Valor, 0)
                Dim NFonteFinanc As String = gd.Try(Of String)(D_FonteFinanciamento.Columns.NumFonteFinanciamento, "")
                If Not sff.Contains(NFonteFinanc) Then
                    Continue For
                End If
                Dim rubricadescricao As String = gd.Try(Of String)(D_ReceitasEstado.Columns.Designacao, "")
                Dim rubricaclasse As String = gd.Try(Of String)(D_ReceitasEstado.Columns.Rubrica, "")


                ' The first row for a source creates its list, and the first row for a
                ' classification creates its entry. Later rows for the same classification add to
                ' NotaReceita, rounded to 2 decimals. Example: 10.00 then 5.25 gives 15.25.
                If Not novoDicRel.ContainsKey(NFonteFinanc) Then
                    Dim gd1 As New ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas(0, 0, 0, rubricaclasse, rubricadescricao)
                    novoDicRel.Add(NFonteFinanc, New List(Of Receitas))
                    novoDicRel(NFonteFinanc).Add(New Receitas(gd1, 0, 0, valor))
                Else
                    Dim lsth = novoDicRel(NFonteFinanc)
                    ' Classification lookup is a linear search by ClassEc within the source's
                    ' list. Each classification should appear at most once per source.
                    Dim gd2 As ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas.Receitas = lsth.Find(Function(r) r.InfoRubrica.ClassEc = rubricaclasse)


                    If gd2 IsNot Nothing Then
                        gd2.NotaReceita = UtilService.Arredonda(gd2.NotaReceita + valor, 2)
                    Else
                        Dim gd1 As New ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas(0, 0, 0, rubricaclasse, rubricadescricao)
                        novoDicRel(NFonteFinanc).Add(New Receitas(gd1, 0, 0, valor))
                    End If
                End If
            Next
        End If

        ' Merges the C090 balances into the same structure. An entry that already came from guide
        ' rows keeps its NotaReceita and gains the balance figures.
        For Each kvp As KeyValuePair(Of String, List(Of DTOGuiasDescriminadas)) In ODicParteGuias
            Dim NFonteFinanc As String = kvp.Key

            If Not sff.Contains(NFonteFinanc) Then
                Continue For
            End If

            Dim lst As List(Of DTOGuiasDescriminadas) = kvp.Value
            For Each val As DTOGuiasDescriminadas In lst
                Dim ClasseEconomica As String = val.ClassEc
                Dim rubricadescricao As String = val.Descricao

                If Not novoDicRel.ContainsKey(NFonteFinanc) Then
                    Dim gd1 As New ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas(0, 0, 0, val.ClassEc, val.Descricao, val.Valor, val.Saldo_Anterior, val.Valor_Entradas, val.Valor_Saidas, val.Saldo)
                    novoDicRel.Add(NFonteFinanc, New List(Of Receitas))
                    ' GuiaReceita mirrors the outgoing value (Valor_Saidas); both PosseTesouroSF
                    ' and Saldo subtract it.
                    novoDicRel(NFonteFinanc).Add(New Receitas(gd1, 0, 0, 0) With {.GuiaReceita = val.Valor_Saidas})
                Else
                    Dim lsth = novoDicRel(NFonteFinanc)
                    Dim gd2 As ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas.Receitas = lsth.Find(Function(r) r.InfoRubrica.ClassEc = ClasseEconomica)


                    If gd2 IsNot Nothing Then
                        gd2.InfoRubrica.Valor = UtilService.Arredonda(gd2.InfoRubrica.Valor + val.Valor, 2)
                        gd2.InfoRubrica.Saldo_Anterior = UtilService.Arredonda(gd2.InfoRubrica.Saldo_Anterior + val.Saldo_Anterior, 2)
                        gd2.InfoRubrica.Valor_Entradas = UtilService.Arredonda(gd2.InfoRubrica.Valor_Entradas + val.Valor_Entradas, 2)
                        gd2.InfoRubrica.Valor_Saidas = UtilService.Arredonda(gd2.InfoRubrica.Valor_Saidas + val.Valor_Saidas, 2)
                        ' Each sum is rounded to 2 decimals, then Saldo is rebuilt from the sums.
                        ' Example: previous 100 + entries 50 - outgoing 30 = 120.
                        gd2.GuiaReceita = gd2.InfoRubrica.Valor_Saidas
                        gd2.InfoRubrica.Saldo = UtilService.Arredonda(gd2.InfoRubrica.Saldo_Anterior + gd2.InfoRubrica.Valor_Entradas - gd2.GuiaReceita, 2)
                    Else
                        Dim gd1 As New ContabilidadeDAL.DALDTOs.DTOGuiasDescriminadas(0, 0, 0, val.ClassEc, val.Descricao, val.Valor, val.Saldo_Anterior, val.Valor_Entradas, val.Valor_Saidas, val.Saldo)
                        novoDicRel(NFonteFinanc).Add(New Receitas(gd1, 0, 0, 0) With {.GuiaReceita = val.Valor_Saidas})
                    End If
                End If
            Next
        Next

        lstrubricas2019 = New AnoEconomicoConfService2().GetListaRubricasReceita2019(anoEconomico)
        Dim usncService As New UtilsSNCService()
        For Each key In novoDicRel.Keys
            Dim lst = novoDicRel(key)

            For Each gr In lst

                Dim linha = lstrubricas2019.Find(Function(f) f.RubricaAntiga = gr.InfoRubrica.ClassEc)
                Dim linha6 As ContabilidadeDAL.DALDTOs.DTOColunas = lstRubricas.Find(Function(l) l.Rubrica = gr.InfoRubrica.ClassEc)
                ' A null ValorPosseTesouro leaves the initial treasury value untouched.
                If linha6 IsNot Nothing AndAlso linha6.ValorPosseTesouro IsNot Nothing Then
                    gr.PosseTesouroSI = linha6.ValorPosseTesouro.Value
                End If

                If anoEconomico >= 2019 Then
                    ' The display form also depends on the funding source key.
                    gr.InfoRubrica.ClassEc = usncService.GetRubricaReceitaParaVisualizacao(gr.InfoRubrica.ClassEc, lstrubricas2019, anoEconomico, key)
                End If

                ' Example: initial 200 + outgoing guides 50 - guide receipts 80 = final 170.
                gr.PosseTesouroSF = UtilService.Arredonda(gr.PosseTesouroSI + gr.GuiaReceita - gr.NotaReceita, 2)
                ' Recomputed for every entry, including those built only from guide rows. For
                ' those entries the balance components come from the Receitas constructor.
                gr.InfoRubrica.Saldo = UtilService.Arredonda(gr.InfoRubrica.Saldo_Anterior + gr.InfoRubrica.Valor_Entradas - gr.GuiaReceita, 2)
                ' Only a mapping row explicitly marked as non-school revenue clears Aplicavel; an
                ' unmapped classification keeps its current value.
                If linha IsNot Nothing AndAlso Not linha.ReceitaEscola Then
                    gr.Aplicavel = False
                End If
            Next
        Next


        ' Keys are sorted as strings, so "10" comes before "9".
        Return novoDicRel.OrderBy(Function(x) x.Key).ToDictionary(Function(x) x.Key, Function(y) y.Value)
    End Function


    ''' <summary>
    ''' Returns (carried-over balance, year's revenue), both rounded to 2 decimals. The first item
    ''' is never assigned and stays 0. Revenue is debit minus credit over the year's 'FCREQMATE'
    ''' entries for the source's accounts.
    ''' </summary>
    Public Function GetReceitaAnoMapaC090(ano As Integer, ff As String) As Tuple(Of Double, Double)
        Dim saldoTransitado As Double = 0
        Dim ReceitaDoAno As Double = 0
        Dim OTableNamePoc = UtilsSNCService.GetTableNameLancamentosPOC(ano)
        ' This prefix is prepended to every column name in the query, matching the year's ledger
        ' table.
        Dim sTA = OTableNamePoc._NomeTabelaPCampos
        Dim Query = "SELECT SUM(" & sTA & "ValorDebito - " & sTA & "ValorCredito" &
                    ") AS TOTAL FROM " & OTableNamePoc._NomeTabela & " WHERE " & sTA & "AnoEconomico = @ano AND " & sTA &
                    "ContaPOC LIKE @conta AND " & sTA & "CodigoTipoLancamento='FCREQMATE'"
        ' LIKE pattern: "0171", anything, "#", the source number, at least one more character,
        ' anything, then "16.01.03" anywhere after. '_' matches exactly one character.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, _
                                    SQL.Parameter(Of Integer)("ano", ano),
                                           SQL.Parameter(Of String)("conta", "0171%#" & ff & "_%16.01.03%"))


        ' SUM over zero matching rows yields one NULL row; Try is given 0 as its fallback.
        If dt.Rows.Count > 0 Then
            ReceitaDoAno = dt.Rows(0).Try(Of Double)("TOTAL", 0)
        End If


        Return Tuple.Create(UtilService.Arredonda(saldoTransitado, 2), UtilService.Arredonda(ReceitaDoAno, 2))
    End Function

    ''' <summary>
    ''' Each returned string describes one group whose summed guide document value differs from its
    ''' sector value after rounding to 2 decimals.
    ''' </summary>
    Public Function GetErrosReceitasMapaC022b(AnoEconomico As Integer) As List(Of String)
        Dim taber As String
        Dim lstErros As New List(Of String)

        ' Sums collection-guide document values grouped by sector, revenue item, funding source,
        ' rubric and sector value. Only documents with FkFolhaCofre = 0 and a nonzero
        ' initial-balance rubric in the given year are included.
        taber = "SELECT " & D_RubricaOrcamentalSetor.FK_SetorColumn.QualifiedName & ", " & D_RubricaOrcamentalSetor.ValorDoSetorColumn.QualifiedName & ", " _
            & "SUM(" & G_GuiaCompRecDescriminada_Docs.ValorColumn.QualifiedName & ") As ValorGuia, " & D_ReceitasEstado.RubricaColumn.QualifiedName & ", " _
            & G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn.QualifiedName & ", " _
            & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " FROM " & Tables.G_GuiaCompRecDescriminada_Docs & " INNER JOIN " & Tables.D_RubricasOrcamentais & " ON " _
            & G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIniColumn.QualifiedName & " = " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName _
            & " INNER JOIN " & Tables.D_RubricaOrcamentalSetor & " ON " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " = " _
            & D_RubricaOrcamentalSetor.FK_RubricaOrcamentalColumn.QualifiedName & " INNER JOIN " & Tables.G_GuiaCompRecDescriminada & " ON " _
            & G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn.QualifiedName _
            & " INNER JOIN " & Tables.D_ReceitasEstado & " ON " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & "=" & G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn.QualifiedName _
            & " INNER JOIN " & Tables.G_GuiaCompRec & " ON " & G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " = " _
            & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " INNER JOIN " & Tables.D_FonteFinanciamento & " ON " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName _
            & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName _
            & " WHERE (" & G_GuiaCompRecDescriminada_Docs.FkFolhaCofreColumn.QualifiedName & " = 0) AND (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" _
            & G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIniColumn.QualifiedName & " <> 0)" _
            & " GROUP BY " & D_RubricaOrcamentalSetor.FK_SetorColumn.QualifiedName & "," _
            & G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn.QualifiedName & "," _
            & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "," _
            & D_ReceitasEstado.RubricaColumn.QualifiedName & "," _
            & D_RubricaOrcamentalSetor.ValorDoSetorColumn.QualifiedName

        Dim dtQuery As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, taber, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' Sector names are fetched only when there are groups to report.
        Dim setores As New Dictionary(Of Integer, String)
        If dtQuery.Rows.Count > 0 Then
            Dim _setorService As New InovarServices.SASE.SetoresService()
            Dim setoresEscola As List(Of DTOSectorComGrupo) = _setorService.GetSectores(True)

            For Each lSet As DTOSector In setoresEscola
                setores(lSet.PK_Sector) = lSet.Nome_Sector
            Next
        End If

        For Each r As DataRow In dtQuery.Rows

            Dim ValorDoSetor = UtilService.Arredonda(r.Try(Of Double)(D_RubricaOrcamentalSetor.Columns.ValorDoSetor, 0), 2)
            Dim ValorGuia = UtilService.Arredonda(r.Try(Of Double)("ValorGuia", 0), 2)

            ' Both values are rounded first, so 100.004 and 100.00 count as equal and produce no
            ' message.
            If ValorDoSetor = ValorGuia Then
                Continue For
            End If
            Dim Setor As Integer = r.Try(D_RubricaOrcamentalSetor.Columns.FK_Setor, 0)
            Dim ff As Integer = r.Try(D_FonteFinanciamento.Columns.NumFonteFinanciamento, 0)
            Dim rub As String = r.Try(D_ReceitasEstado.Columns.Rubrica, "")
            ' An unknown sector id gives an empty name rather than failing.
            Dim SetorName = setores.Try(Setor, "")
            ' Example: "FF: 3, Rubrica: 07.01, Valor: 1,250.00  Setor: Biblioteca, Valor:
            ' 1,200.00"; the "n" format follows the current culture.
            lstErros.Add("FF: {0}, Rubrica: {1}, Valor: {2}  Setor: {3}, Valor: {4}".FormatWith(ff, rub, ValorGuia.ToString("n"), SetorName, ValorDoSetor.ToString("n")))
        Next

        Return lstErros
    End Function

End Class
End Namespace
