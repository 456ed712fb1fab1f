' Fills marker paragraphs in a Word document, through the Xceed DocX library, with three tables:
' treasury operations, balances grouped by F.F and Atividade, and balances by sector. It also
' builds a staff headcount DataTable for a given year. Each table filler looks for the paragraph
' whose whole text equals its marker and returns silently if there is none. It then builds the
' rows as string arrays (header, one row per item, totals), passes them to CriaTabela, restyles
' the cells, inserts the table after the marker and clears the marker text. For years before 2024
' the headcount method runs one SQL union over personnel and salary data and folds the rows into
' per-situation counters; later years go to PreencheDasBoard_TotalFuncionarios_V2.
Imports Xceed.Words.NET
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarDal.DALPESSOAL

Namespace DAL
Partial Public Class RelatorioCGservice

    ''' <summary>
    ''' Renders the treasury operations table at its marker, then fills the opening and closing
    ''' balance placeholders, each as words via UtilService.PorExtensoEuros and as a number. Because
    ''' of the early exit, those text placeholders stay untouched when the table marker is absent.
    ''' </summary>
    Private Sub PreencheTabelaOperacoesTesouraria(ByVal d As DocX, ByVal lst As List(Of DALDTOs.DTOOperacoesTesouraria))


        ' The match is on the paragraph's entire text, so a marker that shares its paragraph with
        ' other text is not found.
        Dim wp = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_Operacoes_Tesouraria>")

        If wp Is Nothing Then Exit Sub

        Dim listaDados As New List(Of String())

        listaDados.Add(New String() {"Conta", "Designação", "Saldo Inicial", "Recebimentos", "Pagamentos", "Saldo Final"})


        For Each linha In lst
            ' Format "n" gives grouped digits with two decimals in the current culture; for
            ' example, 1234.5 becomes 1,234.50 under an English culture.
            listaDados.Add(New String() {linha.Conta, linha.Descricao, linha.SaldoInicial.ToString("n"), linha.Recebimentos.ToString("n"), linha.Pagamentos.ToString("n"), linha.SaldoFinal.ToString("n")})
        Next

        ' Rows with either of these two Conta codes still appear in the table but are left out of
        ' its totals row; the placeholder totals further down use the full list instead.
        Dim lstAux = lst.FindAll(Function(x) New String() {"07.1.5 / 07.2.5", "07.1.9 / 07.2.9"}.Contains(x.Conta) = False)
        Dim totais = DALDTOs.DTOOperacoesTesouraria.GetLinhaTotaisLinhas(lstAux)
        ' When GetLinhaTotaisLinhas returns Nothing, the table simply ends without a totals row.
        If totais IsNot Nothing Then
            listaDados.Add(New String() {"", "", totais.SaldoInicial.ToString("n"), totais.Recebimentos.ToString("n"), totais.Pagamentos.ToString("n"), totais.SaldoFinal.ToString("n")})
        End If


        ' AutoFit.Contents sizes columns to their text; the first entry of listaDados is the
        ' header, so the styling loop below covers it too.
        Dim newTable As Table = CriaTabela(d, listaDados, Xceed.Words.NET.AutoFit.Contents)


        For Each Row As Row In newTable.Rows

            For cols = 0 To Row.Cells.Count - 1
                ' Only the first paragraph of each cell is styled, which is where the cell text
                ' sits; size 6 keeps the six-column table compact.
                Row.Cells(cols).Paragraphs(0).FontSize(6)

                ' Columns from index 2 onward hold the amounts, so they are right-aligned in every
                ' row, header and totals included.
                If cols >= 2 Then Row.Cells(cols).Paragraphs(0).Alignment = Alignment.right

            Next


        Next

        ' The table is anchored to the marker paragraph before that paragraph is emptied.
        ' RemoveText(0, False) deletes its text from index 0 without tracked changes and leaves an
        ' empty paragraph in place.
        wp.InsertTableAfterSelf(newTable)
        wp.RemoveText(0, False)


        Dim UtilService As New UtilService

        ' These totals come from GetLinhaTotaisLinhasMapa over the whole list, not from the
        ' filtered lstAux behind the table's totals row.
        Dim totais2 = DALDTOs.DTOOperacoesTesouraria.GetLinhaTotaisLinhasMapa(lst)


        'preencher Indicação do valor das matrizes
        d.ReplaceText("<OTSIdescritivo>", UtilService.PorExtensoEuros(totais2.SaldoInicial))
        d.ReplaceText("<OTSIvalor>", totais2.SaldoInicial.ToString("n"))

        d.ReplaceText("<OTSFdescritivo>", UtilService.PorExtensoEuros(totais2.SaldoFinal))
        d.ReplaceText("<OTSFvalor>", totais2.SaldoFinal.ToString("n"))


    End Sub

    ''' <summary>
    ''' Same flow as the treasury table, using rows grouped by F.F and Atividade from dadosGeral.
    ''' Each money cell gets a "€" suffix after formatting, the totals row is always added and the
    ''' font is size 8.
    ''' </summary>
    Private Sub PreencheTabelaMapaC022_FFAtiv(ByVal d As DocX, ByVal dadosGeral As DALDTOs.DTOdescriminacaoSaldos)

        Dim wp = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_C022_SaldoDiscriminado_TotaisPorFF_Atividade>")

        If wp Is Nothing Then Exit Sub

        Dim listaDados As New List(Of String())

        listaDados.Add(New String() {"F.F", "Atividade", "Orçamento", "Receitas", "Despesas", "Saldo"})

        Dim ldados = dadosGeral.GetListaAgrupadaPorFF_Atividade()

        For Each linha In ldados
            listaDados.Add(New String() {linha.FF, linha.Atividade, linha.Orcamento.ToString("n") & "€", linha.Receitas.ToString("n") & "€", linha.Despesas.ToString("n") & "€", linha.Saldo.ToString("n") & "€"})
        Next

        'preencher a linhaTotais
        Dim Totais = DALDTOs.DTOdescriminacaoSaldos.CalculaLinhaTotais(ldados)

        ' Totals are computed from the grouped rows in ldados, so they add up the lines shown
        ' above them.
        listaDados.Add(New String() {"", "", Totais.Orcamento.ToString("n") & "€", Totais.Receitas.ToString("n") & "€", Totais.Despesas.ToString("n") & "€", Totais.Saldo.ToString("n") & "€"})

        Dim newTable As Table = CriaTabela(d, listaDados, Xceed.Words.NET.AutoFit.Contents)

        For Each Row As Row In newTable.Rows

            For cols = 0 To Row.Cells.Count - 1
                Row.Cells(cols).Paragraphs(0).FontSize(8)

                If cols >= 2 Then Row.Cells(cols).Paragraphs(0).Alignment = Alignment.right

            Next


        Next

        wp.InsertTableAfterSelf(newTable)
        wp.RemoveText(0, False)

    End Sub

    ''' <summary>
    ''' Same flow for sector lines, but with five columns. Alignment from index 2 right-aligns
    ''' Receitas, Despesas and Saldo, while Setor and F.F stay left.
    ''' </summary>
    Private Sub PreencheTabelaMapaC022_Setor(ByVal d As DocX, ByVal lstSetores As List(Of DALDTOs.DTOdescriminacaoSaldos.LinhasSetor))

        Dim wp = d.Paragraphs.FirstOrDefault(Function(y) y.Text = "<Tabela_Mapa_C022_SaldoDiscriminado_TotaisPor_Setor>")

        If wp Is Nothing Then Exit Sub

        Dim listaDados As New List(Of String())

        listaDados.Add(New String() {"Setor", "F.F", "Receitas", "Despesas", "Saldo"})


        For Each linha In lstSetores
            listaDados.Add(New String() {linha.Setor, linha.FF, linha.Receitas.ToString("n") & "€", linha.Despesas.ToString("n") & "€", linha.Saldo.ToString("n") & "€"})
        Next


        'preencher a linhaTotais
        Dim Totais = DALDTOs.DTOdescriminacaoSaldos.CalculaLinhaTotaisSetor(lstSetores)

        ' The two blank cells keep the totals under the three money columns.
        listaDados.Add(New String() {"", "", Totais.Receitas.ToString("n") & "€", Totais.Despesas.ToString("n") & "€", Totais.Saldo.ToString("n") & "€"})


        Dim newTable As Table = CriaTabela(d, listaDados, Xceed.Words.NET.AutoFit.Contents)

        For Each Row As Row In newTable.Rows

            For cols = 0 To Row.Cells.Count - 1
                Row.Cells(cols).Paragraphs(0).FontSize(8)

                If cols >= 2 Then Row.Cells(cols).Paragraphs(0).Alignment = Alignment.right

            Next


        Next

        wp.InsertTableAfterSelf(newTable)
        wp.RemoveText(0, False)

    End Sub

    ''' <summary>
    ''' Returns three rows (teaching staff, non-teaching staff, TOTAL) with headcounts per
    ''' situation. Years from 2024 onward come entirely from PreencheDasBoard_TotalFuncionarios_V2,
    ''' so edits below affect earlier years only.
    ''' </summary>
    Public Function GetDadosPessoal_TotalFuncionarios(ByVal ano As Integer) As DataTable

        '2024-09-27
        If ano >= 2024 Then
            Return PreencheDasBoard_TotalFuncionarios_V2(ano)
        End If

        Dim Tmp = New DataTable()

        Dim ListMeses As List(Of Int32) = New List(Of Int32)()
        Dim meses As Int32 = 12
        ' The concatenated strings are converted to Int32, so the list is 12, 212, 312, 412, 512.
        ' Both month IN filters below receive it through UtilService.BuildIN.
        ListMeses.AddRange(New Int32() {meses, "2" & meses, "3" & meses, "4" & meses, "5" & meses})

        Tmp.Columns.Add("Titulo", GetType(String))
        Tmp.Columns.Add("Quadro", GetType(Int32))
        Tmp.Columns.Add("QZP", GetType(Int32))
        Tmp.Columns.Add("Contratado", GetType(Int32))
        Tmp.Columns.Add("Aposentacao", GetType(Int32))
        Tmp.Columns.Add("OutraSituacao", GetType(Int32))
        Tmp.Columns.Add("TotalAbonados", GetType(Int32))
        Tmp.Columns.Add("AtivosNaoAbonados", GetType(Int32))
        Tmp.AcceptChanges()

        ''    '1ª query
        Dim Sql = "SELECT " & Pessoal.DocenteColumn.QualifiedName & ", COUNT(DISTINCT " & Vencimento.Fk_PessoalColumn.QualifiedName & ") AS TotalFunc, " & Pessoal.Id_CategoriaColumn.QualifiedName & ", " & Vencimento.Fk_VinculoColumn.QualifiedName & ", "
        ' Aposentacao is decided per abono line: it is 1 when the line's value is non-zero and its
        ' rubric code is one of the four listed, otherwise 0. The same CASE is repeated in GROUP
        ' BY, so one person can appear in both a 0 group and a 1 group.
        Sql &= Pessoal.ActivoColumn.QualifiedName & ", CASE WHEN (" & VencimentosAbono.ValorColumn.QualifiedName & " <> 0 AND " & TabelaRubrica.CodigoInternoColumn.QualifiedName & " IN ('ND140', 'ND150', 'D90', 'D100')) THEN 1 ELSE 0 END AS Aposentacao "

        Sql &= "FROM " & Tables.Pessoal & " INNER JOIN "
        Sql &= Tables.Vencimento & " ON " & Pessoal.Pk_PessoalColumn.QualifiedName & " = " & Vencimento.Fk_PessoalColumn.QualifiedName & " INNER JOIN "
        Sql &= Tables.VencimentosAbono & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosAbono.Fk_VencimentoColumn.QualifiedName & " INNER JOIN "
        Sql &= Tables.TabelaRubrica & " ON " & VencimentosAbono.Fk_AbonoColumn.QualifiedName & " = " & TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName & " "
        ' Only salary records of the requested year, bound through @_AnoEconomico, and of
        ' Fk_Escola 1 are counted.
        Sql &= "WHERE (" & Vencimento.AnoColumn.QualifiedName & " = @_AnoEconomico) AND (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) "
        Sql &= "AND (" & Vencimento.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListMeses, "") & ") "

        Sql &= "GROUP BY " & Pessoal.DocenteColumn.QualifiedName & ", " & Pessoal.Id_CategoriaColumn.QualifiedName & ", " & Vencimento.Fk_VinculoColumn.QualifiedName & ", " & Pessoal.ActivoColumn.QualifiedName & ", "
        Sql &= "CASE WHEN (" & VencimentosAbono.ValorColumn.QualifiedName & " <> 0 AND " & TabelaRubrica.CodigoInternoColumn.QualifiedName & " IN ('ND140', 'ND150', 'D90', 'D100')) THEN 1 ELSE 0 END "

        Sql &= "UNION ALL "

        '2ª query
        Sql &= "SELECT " & Pessoal.DocenteColumn.QualifiedName & ", COUNT(" & Pessoal.Pk_PessoalColumn.QualifiedName & ") AS TotalFunc, " & Pessoal.Id_CategoriaColumn.QualifiedName & ", " & Pessoal.VinculoColumn.QualifiedName & " AS FK_Vinculo, - 9 AS Activo, 0 AS Aposentacao "
        Sql &= "FROM " & Tables.Pessoal & " "
        Sql &= "WHERE (ISNULL(" & Pessoal.ActivoColumn.QualifiedName & ", 0) <> 0) AND (" & Pessoal.Pk_PessoalColumn.QualifiedName & " NOT IN "
        Sql &= "(SELECT " & Vencimento.Fk_PessoalColumn.QualifiedName & " "
        Sql &= "FROM " & Tables.Vencimento & " "
        Sql &= "WHERE (" & Vencimento.AnoColumn.QualifiedName & " = @_AnoEconomico) AND (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) "
        Sql &= "AND (" & Vencimento.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListMeses, "") & ") "
        Sql &= ")) AND (" & Pessoal.DeletedColumn.QualifiedName & " = 0) "
        Sql &= "GROUP BY " & Pessoal.DocenteColumn.QualifiedName & ", " & Pessoal.Id_CategoriaColumn.QualifiedName & ", " & Pessoal.Pk_PessoalColumn.QualifiedName & ", " & Pessoal.VinculoColumn.QualifiedName & " "


        ' Only the year is passed as a parameter; the month list and rubric codes are inlined in
        ' the SQL text.
        Dim Dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Sql, MilaLia.Core.SQL.Parameter("_AnoEconomico", ano))

        Dim TotalPATotal_Quadro As Integer = 0
        Dim TotalPATotal_QZP As Integer = 0
        Dim TotalPATotal_Contratado As Integer = 0
        Dim TotalPATotal_Aposentacao As Integer = 0
        Dim TotalPATotal_OutraSituacao As Integer = 0
        Dim TotalPATotal_AtivosNaoAbonados As Integer = 0

        '######################### PESSOAL DOCENTE

        For Each Dr In Dt.Select("Docente = 'S'")

            ' DataRows.Try reads each column with 0 passed as the default value.
            Dim TotalPA = DataRows.Try(Dr, "TotalFunc", 0)
            Dim idCategoria = DataRows.Try(Dr, "Id_Categoria", 0)
            Dim idVinculo = DataRows.Try(Dr, "FK_Vinculo", 0)
            Dim Activo = DataRows.Try(Dr, "Activo", 0) ' num funcionario temos activo=-9, tem abono de SNS mas não em algum dos meses, por isso não é considerado como ACTIVO
            Dim aposentacao = DataRows.Try(Dr, "Aposentacao", 0) '' Aposentacao 0 = não, 1 sim

            ' Order matters here. Rows marked -9 by the second branch count only as active but not
            ' paid, and the retirement flag is tested before any category check.
            If Activo = -9 Then
                TotalPATotal_AtivosNaoAbonados += TotalPA
            ElseIf aposentacao = 1 Then
                TotalPATotal_Aposentacao += TotalPA
            Else
                Dim wasAdded As Boolean = False

                ' The checks are separate Ifs, not ElseIf, so one row can add to several columns.
                ' For example, a row with TotalFunc 3 matched by both CheckPessoalQuadro and
                ' CheckPessoalContratado adds 3 to each, and TotalAbonados then counts 6 for it.
                If CheckPessoalQuadro(True, idCategoria, 0) Then
                    TotalPATotal_Quadro += TotalPA
                    wasAdded = True
                End If

                If CheckPessoalQZP(idCategoria) Then
                    TotalPATotal_QZP += TotalPA
                    wasAdded = True
                End If

                If CheckPessoalContratado(True, idCategoria, 0) Then
                    TotalPATotal_Contratado += TotalPA
                    wasAdded = True
                End If

                If ChekPessoalOutraSituacao(idVinculo) Then
                    TotalPATotal_OutraSituacao += TotalPA
                    wasAdded = True
                End If

                'Caso não se enquadre em em nenhuma situação, vai para outra situação
                If wasAdded = False Then
                    TotalPATotal_OutraSituacao += TotalPA
                End If

            End If

        Next

        ' TotalAbonados is the sum of the five situation columns; AtivosNaoAbonados is kept
        ' outside it.
        Tmp.Rows.Add(New Object() {"Pessoal Docente", TotalPATotal_Quadro, TotalPATotal_QZP, TotalPATotal_Contratado, TotalPATotal_Aposentacao, TotalPATotal_OutraSituacao, TotalPATotal_Quadro + TotalPATotal_QZP + TotalPATotal_Contratado + TotalPATotal_Aposentacao + TotalPATotal_OutraSituacao, TotalPATotal_AtivosNaoAbonados})

        '######################### PESSOAL NÃO DOCENTE


        Dim TotalPNDTotal_Quadro As Integer = 0
        Dim TotalPNDTotal_Contratado As Integer = 0
        Dim TotalPNDTotal_Aposentacao As Integer = 0
        Dim TotalPNDTotal_OutraSituacao As Integer = 0
        Dim TotalPNDTotal_AtivosNaoAbonados As Integer = 0

        ' Non-teaching rows are classified by FK_Vinculo only, with 0 as the category, and have no
        ' QZP check. Rows whose Docente is neither 'S' nor 'N' fall into neither loop.
        For Each Dr As DataRow In Dt.Select("Docente = 'N'")

            Dim TotalPA = DataRows.Try(Dr, "TotalFunc", 0)
            Dim idCategoria = DataRows.Try(Dr, "Id_Categoria", 0)
            Dim idVinculo = DataRows.Try(Dr, "FK_Vinculo", 0)
            Dim Activo = DataRows.Try(Dr, "Activo", 0) ' num funcionario temos activo=-9, tem abono de SNS mas não em algum dos meses, por isso não é considerado como ACTIVO
            Dim aposentacao = DataRows.Try(Dr, "Aposentacao", 0) '' Aposentacao 0 = não, 1 sim

            If Activo = -9 Then
                TotalPNDTotal_AtivosNaoAbonados += TotalPA
            ElseIf aposentacao = 1 Then
                TotalPNDTotal_Aposentacao += TotalPA
            Else
                Dim wasAdded As Boolean = False

                If CheckPessoalQuadro(False, 0, idVinculo) Then
                    TotalPNDTotal_Quadro += TotalPA
                    wasAdded = True
                End If

                If CheckPessoalContratado(False, 0, idVinculo) Then
                    TotalPNDTotal_Contratado += TotalPA
                    wasAdded = True
                End If

                If ChekPessoalOutraSituacao(idVinculo) Then
                    TotalPNDTotal_OutraSituacao += TotalPA
                    wasAdded = True
                End If

                'Caso não se enquadre em em nenhuma situação, vai para outra situação
                If wasAdded = False Then
                    TotalPNDTotal_OutraSituacao += TotalPA
                End If

            End If

        Next

        ' QZP is fixed at 0 for non-teaching staff and left out of their TotalAbonados.
        Tmp.Rows.Add(New Object() {"Pessoal Não Docente", TotalPNDTotal_Quadro, 0, TotalPNDTotal_Contratado, TotalPNDTotal_Aposentacao, TotalPNDTotal_OutraSituacao, TotalPNDTotal_Quadro + TotalPNDTotal_Contratado + TotalPNDTotal_Aposentacao + TotalPNDTotal_OutraSituacao, TotalPNDTotal_AtivosNaoAbonados})

        '######################### TOTAL PESSOAL


        Tmp.Rows.Add(New Object() {"TOTAL", TotalPATotal_Quadro + TotalPNDTotal_Quadro, TotalPATotal_QZP, TotalPATotal_Contratado + TotalPNDTotal_Contratado, TotalPATotal_Aposentacao + TotalPNDTotal_Aposentacao, TotalPATotal_OutraSituacao + TotalPNDTotal_OutraSituacao, TotalPATotal_Quadro + TotalPATotal_QZP + TotalPATotal_Contratado + TotalPATotal_Aposentacao + TotalPATotal_OutraSituacao + TotalPNDTotal_Quadro + TotalPNDTotal_Contratado + TotalPNDTotal_Aposentacao + TotalPNDTotal_OutraSituacao, TotalPATotal_AtivosNaoAbonados + TotalPNDTotal_AtivosNaoAbonados})
        ' AcceptChanges leaves the three added rows Unchanged, so callers checking RowState or
        ' GetChanges see nothing pending.
        Tmp.AcceptChanges()

        Return Tmp
    End Function

End Class
End Namespace
