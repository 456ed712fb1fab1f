' Builds a yearly staff dashboard for school 1 and provides Word-document helpers. The dashboard
' method runs three SQL queries against the Pessoal provider: staff paid without the four special
' abono codes, staff paid with those codes, and active staff with no salary record in the filtered
' months. It then splits each result by Docente 'S'/'N', tallies the counts by link id in memory,
' and returns a three-row DataTable. Private predicates classify staff by category or link id. The
' Xceed DocX helpers build grid tables and pie, bar and line charts from lists of ChartData.
Imports System.Data.SqlClient
Imports System.IO
Imports InovarDal.DalSettings
Imports System.Web
Imports InovarDal

Imports Xceed.Words.NET
Imports System.Drawing

Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class RelatorioCGservice

#Region " PORTAL FIDELIDADE "

#Region "Dashboard - Total Funcionários Quadro"

    ''' <summary>
    ''' Número total de funcionários da escola em determinado ano
    ''' Versão FINAL 25/11/2021
    ''' </summary>
    ''' <param name="ano"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreencheDasBoard_TotalFuncionarios_V2(ano As Integer) As DataTable

        Dim Meses = New List(Of Integer)
        Dim mes = 12
        ' Each string is converted to Integer when the array is built, so "2" & 12 becomes 212 and
        ' Meses holds 12, 212, 312, 412 and 512. Every month filter below is built from this one
        ' list through UtilService.BuildIN, so changing it changes all three queries together.
        Meses.AddRange(New Integer() {mes, "2" & mes, "3" & mes, "4" & mes, "5" & mes})

        '#1 Criar Tabela Temporária
        Dim dt As New DataTable()
        ' The Rows.Add calls further down fill these seven columns by position, not by name. For
        ' example, docente counts quadro 10, contratados 4, abonos 3 and other links 2, with 1
        ' active unpaid, give ("Pessoal Docente", 10, 4, 3, 2, 19, 1). The abono count therefore
        ' lands in Aposentacao, the other-link count in OutraSituacao and the four-group sum in
        ' TotalAbonados.
        dt.Columns.Add("Titulo", GetType(String))               '1.Titulo, Docente, Não Docente
        dt.Columns.Add("Quadro", GetType(Integer))              '2.Quadro Inicio - Continuação
        dt.Columns.Add("Contratado", GetType(Integer))          '3.Quadro Contratados (sem Aposentados)
        dt.Columns.Add("Aposentacao", GetType(Integer))         '4.Aposentados
        dt.Columns.Add("OutraSituacao", GetType(Integer))       '5.Outra Situação
        dt.Columns.Add("TotalAbonados", GetType(Integer))
        dt.Columns.Add("AtivosNaoAbonados", GetType(Integer))
        dt.AcceptChanges()

        ' Counts distinct people per Docente flag and Fk_Vinculo among nonzero salary records of
        ' the year and months whose abono rubric is outside the four codes. The NOT IN subquery
        ' removes every person who has a nonzero abono under one of those codes. COUNT DISTINCT
        ' works per group, so a person whose records carry two different Fk_Vinculo values is
        ' counted once in each group.
        Dim cmdFuncAbono = "SELECT " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Docente & ", COUNT( DISTINCT (" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & ")) AS Total, " &
            DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Vinculo & " " &
            "FROM " & DALPESSOAL.Tables.VencimentosAbono & " INNER JOIN " & DALPESSOAL.Tables.Vencimento & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Vencimento & " = " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Pk_Vencimento &
            " INNER JOIN " & DALPESSOAL.Tables.TabelaRubrica & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Abono & " = " & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.Pk_TabelaRubrica &
            " INNER JOIN " & DALPESSOAL.Tables.Pessoal & " ON " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & " = " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Pk_Pessoal & " " &
            "WHERE " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Escola & " = @IDEscola ) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Ano & " = @Ano ) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Mes & " IN " & UtilService.BuildIN(Meses, "") & " ) AND " &
            "(" & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.CodigoInterno & " NOT IN ('D90', 'D100', 'ND140', 'ND150')) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.TotalReceber & " <> 0)  " &
            "AND (" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & " NOT IN " &
            "(SELECT " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & " " &
            "FROM " & DALPESSOAL.Tables.VencimentosAbono & " INNER JOIN " & DALPESSOAL.Tables.Vencimento & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Vencimento & " = " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Pk_Vencimento &
            " INNER JOIN " & DALPESSOAL.Tables.TabelaRubrica & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Abono & " = " & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.Pk_TabelaRubrica &
            " INNER JOIN " & DALPESSOAL.Tables.Pessoal & " ON " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & " = " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Pk_Pessoal & " " &
            "WHERE " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Escola & " = 1) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Ano & " = @ano) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Mes & " IN " & UtilService.BuildIN(Meses, "") & ") AND " &
            "(" & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.CodigoInterno & " IN ('D90', 'D100', 'ND140', 'ND150')) AND " &
            "(" & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Valor & " <> 0)))  " &
            "GROUP BY " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Docente & ", " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Vinculo
        ' The school parameter is fixed to 1, which matches the literal school 1 inside the
        ' exclusion subquery. The people in this result and in the next query therefore never
        ' overlap.
        Dim dtTotalFuncAbono = SQL.Q(SubsonicProviderHelpers.Pessoal, cmdFuncAbono,
            SQL.Parameter(Of Integer)("IDEscola", 1),
            SQL.Parameter(Of Integer)("Ano", ano))

        '#3 Carregar todos os Abonos
        'Todos os vencimentos de DECEMBROS com os abonos (D90 e D100)
        cmdFuncAbono = "SELECT " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Docente & ", COUNT( DISTINCT (" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & ")) AS Total, " &
            DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Vinculo & " " &
            "FROM " & DALPESSOAL.Tables.VencimentosAbono & " INNER JOIN " & DALPESSOAL.Tables.Vencimento & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Vencimento & " = " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Pk_Vencimento &
                " INNER JOIN " & DALPESSOAL.Tables.TabelaRubrica & " ON " & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Fk_Abono & " = " & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.Pk_TabelaRubrica &
                " INNER JOIN " & DALPESSOAL.Tables.Pessoal & " ON " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Pessoal & " = " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Pk_Pessoal & " " &
            "WHERE " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Escola & " = @IDEscola) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Ano & " = @Ano ) AND " &
            "(" & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Mes & " IN " & UtilService.BuildIN(Meses, "") & " ) AND " &
            "(" & DALPESSOAL.Tables.TabelaRubrica & "." & DALPESSOAL.TabelaRubrica.Columns.CodigoInterno & " IN ('D90', 'D100', 'ND140', 'ND150')) AND " &
            "(" & DALPESSOAL.Tables.VencimentosAbono & "." & DALPESSOAL.VencimentosAbono.Columns.Valor & " <> 0)  " &
            "GROUP BY " & DALPESSOAL.Tables.Pessoal & "." & DALPESSOAL.Pessoal.Columns.Docente & ", " & DALPESSOAL.Tables.Vencimento & "." & DALPESSOAL.Vencimento.Columns.Fk_Vinculo
        ' Same joins and filters as the subquery above, grouped the same way, so each row counts
        ' the people who received a nonzero abono under one of the four codes for that Docente
        ' flag and link.
        Dim dtTotalFuncAbonoPago = SQL.Q(SubsonicProviderHelpers.Pessoal, cmdFuncAbono,
                    SQL.Parameter(Of Integer)("IDEscola", 1),
                    SQL.Parameter(Of Integer)("Ano", ano))

        '#4 Carregar Ativos com Direito a Remuneração, mas não pagos!
        cmdFuncAbono = "SELECT " & DALPESSOAL.Pessoal.DocenteColumn.QualifiedName & ", COUNT(" & DALPESSOAL.Pessoal.Pk_PessoalColumn.QualifiedName & ") AS TotalFunc, " &
                       DALPESSOAL.Pessoal.Id_CategoriaColumn.QualifiedName & ", " & DALPESSOAL.Pessoal.VinculoColumn.QualifiedName & " AS FK_Vinculo, - 9 AS Activo, 0 AS Aposentacao " &
                       "FROM " & DALPESSOAL.Tables.Pessoal & " " &
                       "WHERE (ISNULL(" & DALPESSOAL.Pessoal.ActivoColumn.QualifiedName & ", 0) <> 0) AND " &
                       "(" & DALPESSOAL.Pessoal.Pk_PessoalColumn.QualifiedName & " NOT IN " &
                       "(SELECT " & DALPESSOAL.Vencimento.Fk_PessoalColumn.QualifiedName & " " &
                       "FROM " & DALPESSOAL.Tables.Vencimento & " " &
                       "WHERE (" & DALPESSOAL.Vencimento.AnoColumn.QualifiedName & " = @_AnoEconomico) AND " &
                       "(" & DALPESSOAL.Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) " &
                       " AND (" & DALPESSOAL.Vencimento.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(Meses, "") & ") " &
                       ")) AND " &
                       "(" & DALPESSOAL.Pessoal.DeletedColumn.QualifiedName & " = 0) " &
                       "GROUP BY " & DALPESSOAL.Pessoal.DocenteColumn.QualifiedName & ", " & DALPESSOAL.Pessoal.Id_CategoriaColumn.QualifiedName & ", " & DALPESSOAL.Pessoal.Pk_PessoalColumn.QualifiedName & ", " & DALPESSOAL.Pessoal.VinculoColumn.QualifiedName & " "

        ' Only the year is bound here; the school is written into the SQL as 1.
        Dim dtTotalAbonos = SQL.Q(SubsonicProviderHelpers.Pessoal, cmdFuncAbono,
                SQL.Parameter(Of Integer)("_AnoEconomico", ano))

        '#5 Acumular todos os valores
        Dim TotalQuadroD As Integer = 0
        Dim TotalContratadosD As Integer = 0
        Dim TotalAbonosD As Integer = 0
        Dim TotalAposentadosD As Integer = 0
        Dim TotalAtivosNaoPagosD As Integer = 0

        'Filtra aqui para o Pessoal Docente
        For Each drFunc As DataRow In dtTotalFuncAbono.Select("Docente = 'S'")
            ' Docente link ids 1 and 2 count as quadro and 3 and 4 as contracted. Any other id,
            ' including ones not foreseen, falls into the aposentados total. CInt throws if
            ' FK_Vinculo comes back as DBNull.
            Select Case CInt(drFunc("FK_Vinculo"))
                Case 1, 2
                    ' Total is an Object from the DataRow, so this addition relies on late-bound
                    ' conversion to Integer.
                    TotalQuadroD += drFunc("Total")
                Case 3, 4
                    TotalContratadosD += drFunc("Total")
                Case Else
                    TotalAposentadosD += drFunc("Total")
            End Select
        Next

        ' Each row is already a distinct-person count for one link, so summing the rows across
        ' links gives the docente abono total.
        For Each dr As DataRow In dtTotalFuncAbonoPago.Select("Docente = 'S'")
            TotalAbonosD += dr("Total")
        Next

        ' DataRows.Try supplies 0 for a missing or unreadable value, so such a row adds nothing.
        For Each dr As DataRow In dtTotalAbonos.Select("Docente = 'S'")
            Dim TotalFunc As Integer = DataRows.Try(dr, "TotalFunc", 0)
            Dim Activo As Integer = DataRows.Try(dr, "Activo", 0)

            ' Every row of this query carries Activo -9, so this test passes for all of them and
            ' simply sums the per-person rows.
            If (Activo = -9) Then TotalAtivosNaoPagosD += TotalFunc
        Next

        '#6 Acumular valore Docentes
        dt.Rows.Add("Pessoal Docente", TotalQuadroD, TotalContratadosD, TotalAbonosD, TotalAposentadosD, TotalQuadroD + TotalAposentadosD + TotalContratadosD + TotalAbonosD, TotalAtivosNaoPagosD)

        '#7 Acumular todos os valores Não Docente
        Dim TotalQuadroND As Integer = 0
        Dim TotalContratadosND As Integer = 0
        Dim TotalAbonosND As Integer = 0
        Dim TotalAposentadosND As Integer = 0
        Dim TotalAtivosNaoPagosND As Integer = 0

        'Filtra aqui para o Pessoal Não Docente
        For Each drFunc As DataRow In dtTotalFuncAbono.Select("Docente = 'N'")
            ' For non-docentes only link 1 is quadro and link 2 joins 3 and 4 as contracted,
            ' unlike the docente split above. Other ids go to aposentados.
            Select Case CInt(drFunc("FK_Vinculo"))
                Case 1
                    'Funcionários Inciais
                    TotalQuadroND += drFunc("Total")
                Case 2, 3, 4
                    'Funcionários Contratação
                    TotalContratadosND += drFunc("Total")
                Case Else
                    TotalAposentadosND += drFunc("Total")
            End Select
        Next

        'Filtra abonos Não Docente
        For Each dr As DataRow In dtTotalFuncAbonoPago.Select("Docente = 'N'")
            ' Mirrors the docente abono sum, using the 'N' rows of the same result.
            TotalAbonosND += dr("Total")
        Next

        'Filtra Ativos Não PAgos Não Docente
        For Each dr As DataRow In dtTotalAbonos.Select("Docente = 'N'")
            Dim TotalFunc As Integer = DataRows.Try(dr, "TotalFunc", 0)
            Dim Activo As Integer = DataRows.Try(dr, "Activo", 0)

            ' Mirrors the docente unpaid-active loop; each row again contributes TotalFunc 1.
            If (Activo = -9) Then TotalAtivosNaoPagosND += TotalFunc
        Next

        'Acumular valore ND
        dt.Rows.Add("Pessoal Não Docente", TotalQuadroND, TotalContratadosND, TotalAbonosND, TotalAposentadosND, TotalQuadroND + TotalAposentadosND + TotalContratadosND + TotalAbonosND, TotalAtivosNaoPagosND)

        '#8 Acumular valores do Quadro no  Fim
        Dim TotalFim As Integer = TotalQuadroD + TotalAposentadosD + TotalContratadosD + TotalAbonosD + (TotalQuadroND + TotalAposentadosND + TotalContratadosND + TotalAbonosND)
        ' Each column of the TOTAL row is the sum of the docente and non-docente values in that
        ' position. TotalFim equals the two rows' fifth values added together, for example 19 + 7
        ' = 26.
        dt.Rows.Add("TOTAL", TotalQuadroD + TotalQuadroND, TotalContratadosD + TotalContratadosND, TotalAbonosD + TotalAbonosND, TotalAposentadosD + TotalAposentadosND, TotalFim, TotalAtivosNaoPagosD + TotalAtivosNaoPagosND)

        '#9 Aceitar alterações na tabela
        dt.AcceptChanges()

        ' After AcceptChanges all three rows are Unchanged, in the order docente, non-docente and
        ' TOTAL.
        Return dt
    End Function
#End Region

#Region "PORTAL PESSOAL STATS - Filtros Aplicáveis"
    ''' <summary>Verficar Pessoal Quadro</summary>
    ''' <param name="Docente"></param>
    ''' <param name="IDCategoria"></param>
    ''' <param name="IDVinculo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPessoalQuadro(Docente As Boolean, IDCategoria As Integer, IDVinculo As Integer) As Boolean

        ' Docentes are classified by category id and non-docentes by link id. A "To" range in Case
        ' is inclusive, so 281 To 286 matches six ids. Non-docente link 2 counts as quadro here,
        ' while the dashboard above counts it as contracted.
        If Docente Then
            '#1 Verifica Docentes
            Select Case IDCategoria
                Case 180, 181, 261, 262, 267, 268, 275, 276, 281 To 286, 292 To 297, 338, 339, 348 To 355
                    Return True
                Case Else
                    Return False
            End Select
        Else
            '#2 Verifica Não Docentes
            Select Case IDVinculo
                Case 1, 2
                    Return True
                Case Else
                    Return False
            End Select
        End If

    End Function
    ''' <summary>Verificar Pessoal Quadro Zona Pedagógica ou Apoio Psicologio</summary>
    ''' <param name="IDCategoria"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPessoalQZP(IDCategoria As Integer) As Boolean
        ' Matches only the listed category ids; Docente and link are not consulted.
        Select Case IDCategoria
            Case 182, 183, 263, 264, 269, 270, 277, 278, 340, 341
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>Verificar Pessoal Contratado até ao dia 18-12</summary>
    ''' <param name="Docente"></param>
    ''' <param name="IDCategoria"></param>
    ''' <param name="IDVinculo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckPessoalContratado(Docente As Boolean, IDCategoria As Integer, IDVinculo As Integer) As Boolean

        ' Same shape as CheckPessoalQuadro: category ids for docentes and link ids 3, 4 or 6 for
        ' non-docentes. 332 To 337 includes both ends.
        If Docente Then
            '#1 Verifica Docentes
            Select Case IDCategoria
                Case 259, 260, 265, 266, 271, 272, 279, 280, 332 To 337, 342, 343, 344
                    Return True
                Case Else
                    Return False
            End Select
        Else
            '#2 Verifica Não Docentes
            Select Case IDVinculo
                Case 3, 4, 6
                    Return True
                Case Else
                    Return False
            End Select
        End If

    End Function
    ''' <summary>Verificar Pessoal com Outra Situação</summary>
    ''' <param name="IDVinculo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ChekPessoalOutraSituacao(IDVinculo As Integer) As Boolean
        ' Decided by link id alone, for both docentes and non-docentes.
        Select Case IDVinculo
            Case 5, 7, 12, 13
                Return True
            Case Else
                Return False
        End Select
    End Function
#End Region

#Region "Documento em Word"

    Public Function CriaTabela(d As DocX, dictDados As Dictionary(Of String, String)) _
            As Xceed.Words.NET.Table

        ' One row per dictionary entry and two columns, key on the left and value on the right.
        ' Columns are sized to their contents. The table is only created here; the caller still
        ' places it in the document.
        Dim Tab As Table = d.AddTable(dictDados.Count, 2)
        Tab.Design = TableDesign.TableGrid
        Tab.AutoFit = AutoFit.Contents

        Dim i As Integer = 0
        ' Rows follow the dictionary's enumeration order, and i tracks the row index alongside it.
        For Each chave In dictDados.Keys
            Dim Valor As String = dictDados(chave)
            Tab.Rows(i).Cells(0).Paragraphs(0).Append(chave)
            Tab.Rows(i).Cells(1).Paragraphs(0).Append(Valor)
            i = i + 1
        Next

        Return Tab
    End Function

    ''' <summary>
    ''' Each String() becomes one table row. The fit argument defaults to the window width, unlike
    ''' the dictionary overload, which sizes to contents.
    ''' </summary>
    Public Function CriaTabela(d As DocX, lista As List(Of String()), Optional fit As AutoFit = AutoFit.Window) _
            As Xceed.Words.NET.Table

        ' An empty list yields Nothing instead of a table, so callers must check before inserting.
        If (lista.Count = 0) Then Return Nothing

        ' The column count comes from the first row only. A later row with more cells than the
        ' first would index past the last cell, and a shorter row leaves its trailing cells empty.
        Dim NumColunas As Integer = lista.First().Length
        Dim NumRows As Integer = lista.Count


        Dim Tab As Table = d.AddTable(NumRows, NumColunas)
        Tab.Design = TableDesign.TableGrid
        Tab.AutoFit = fit

        Dim i As Integer = 0
        For Each linha As String() In lista

            For j As Integer = 0 To linha.Length - 1
                Dim coluna As String = linha(j)
                Tab.Rows(i).Cells(j).Paragraphs(0).Append(coluna)
                ' The size is set after the text is appended, so the cell's text is shown at 8
                ' points.
                Tab.Rows(i).Cells(j).Paragraphs(0).FontSize(8)
            Next
            i += 1
        Next

        Return Tab
    End Function

    Private Shared Function LoadEmbeddedFile(resourceName As String) As Stream

        ' Resource names are looked up with the "ContabilidadeDAL." prefix, so callers pass only
        ' the part after it, such as a folder-and-file name.
        Dim assemblyName = "ContabilidadeDAL."
        Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetCallingAssembly()

        ' GetManifestResourceStream returns Nothing when no resource has that name. The caller
        ' owns and must dispose the returned stream.
        Return assembly.GetManifestResourceStream(assemblyName & resourceName)

    End Function


    Public Class Charts

        ''' <summary>
        ''' Builds a single-series pie with the legend on the right, named by titulo.
        ''' </summary>
        Public Shared Function CriaPieChart(lst As List(Of ChartData), titulo As String) As PieChart

            Dim GraficoPie As New PieChart()
            GraficoPie.AddLegend(ChartLegendPosition.Right, False)

            Dim Serie As New Series(titulo)
            ' Bind reads values through the property names "Categoria" and "Valor", so renaming
            ' those ChartData properties breaks every chart built here.
            Serie.Bind(lst, "Categoria", "Valor")

            GraficoPie.AddSeries(Serie)
            Return GraficoPie

        End Function

        ''' <summary>
        ''' Builds one bar series per Atributos entry, in list order, with the legend at the bottom.
        ''' </summary>
        Public Shared Function CriaBarChart(lstAtrib As List(Of Atributos)) As BarChart

            Dim GraficoBar As New BarChart()
            GraficoBar.AddLegend(ChartLegendPosition.Bottom, False)

            For Each Atributo In lstAtrib
                Dim Serie As New Series(Atributo.NomeSerie)
                ' Color is a structure, and Nothing compares as its empty default. Passing
                ' Color.Empty therefore keeps the library's default series colour.
                If Not Atributo.Cor = Nothing Then Serie.Color = Atributo.Cor
                Serie.Bind(Atributo.Dados, "Categoria", "Valor")
                GraficoBar.AddSeries(Serie)
            Next

            Return GraficoBar
        End Function

        ''' <summary>
        ''' Same series-building loop as CriaBarChart, producing a line chart.
        ''' </summary>
        Public Shared Function CriaLineChart(lstAtrib As List(Of Atributos)) As LineChart

            Dim GraficoLine As New LineChart()
            GraficoLine.AddLegend(ChartLegendPosition.Bottom, False)

            For Each Atributo In lstAtrib
                Dim Serie As New Series(Atributo.NomeSerie)
                If Not Atributo.Cor = Nothing Then Serie.Color = Atributo.Cor
                Serie.Bind(Atributo.Dados, "Categoria", "Valor")
                GraficoLine.AddSeries(Serie)
            Next

            Return GraficoLine
        End Function

        Public Class Atributos
            ''' <summary>
            ''' Dados, Cor and NomeSerie feed one chart series: its points, its optional colour and
            ''' its legend name.
            ''' </summary>
            Property Dados As List(Of ChartData)
            Property Cor As Color
            Property NomeSerie As String

            Sub New(ByVal dados As List(Of ChartData), cor As Color, nomeSerie As String)
                Me.Dados = dados
                Me.Cor = cor
                Me.NomeSerie = nomeSerie
            End Sub
        End Class

        ''' <summary>
        ''' One chart point; the bound charts read Categoria as the label and Valor as the numeric
        ''' value.
        ''' </summary>
        Public Class ChartData
            Property Categoria As String
            Property Valor As Double

            Public Sub New()

            End Sub
            Public Sub New(categoria As String, valor As Double)
                Me.Categoria = categoria
                Me.Valor = valor
            End Sub
        End Class
    End Class
#End Region

#End Region

End Class
End Namespace
