' Reads cash-sheet movements (M_FolhaCofre) and totals their school debits as "Requisitado" and
' school credits as "Dispendido" for balance and report figures. Rows are filtered by school, by a
' cash-column code made of a "D" or "C" prefix plus a column number, and by a month, a date range
' or an economic year. Debit-side movements reach a funding source through M_FolhaCofreEntrada,
' the budget rubric and D_ReceitasEstado, while credit-side movements reach it through
' M_FolhaCofreGuia and G_GuiaCompRec. Every query goes through SQL.Q on
' SubsonicProviderHelpers.Contabilidade, and sums are rounded to 2 decimals with
' UtilService.Arredonda. The class also changes a movement's cash column and collects the encargo
' keys of a movement and its repetitions; no state is shared between calls.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDAL
Imports InovarDAL.DALGalmelio
Imports SubSonic
Imports MilaLia.Core
Imports System.Linq
Imports System.Collections.Generic
Imports Galmelio.i9.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    ''' <summary>
    ''' Classe de serviços de base de dados para a tabela 'M_FolhaCofre'
    ''' </summary>
    Partial Public Class FolhaCofreService

#Region "ALTERAR COLUNA CAIXA DA FOLHA DE CAIXA"

        ''' <summary>
        ''' Vai buscar os valores das colunas a introduzir no balancente mensal para a coluna 567
        ''' //( dos movimentos definidos dentro do intervalo selecionado para o balanacete
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Coluna"></param>
        ''' <param name="Ano"></param>
        ''' <param name="ValoresParaContaGerencia"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValoresColuna567ParaBalancete(IDEscola As Integer, Coluna As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, DataInicio As Date, DataFim As Date, ValoresParaContaGerencia As Boolean) As DTOFolhaCofre
            ' One row comes back: the outer SUM adds debits of rows whose cash column equals
            ' ColunaD, and the scalar subquery adds credits of rows whose cash column equals
            ' ColunaC, over the same school and period. With Coluna = 6 the two parameters become
            ' "D6" and "C6".
            Dim VSQL As String = ""
            Dim VUService As New UtilService
            ' In this branch the period is the DataInicio..DataFim window, built by
            ' UtilService.SQLIsBetween from both dates with their time parts dropped by .Date, so
            ' whole days are compared.
            If (ValoresParaContaGerencia = True) Then
                VSQL = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS Requisitado, "
                VSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") "
                VSQL += "FROM " & Tables.M_FolhaCofre & " "
                VSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = @ColunaC) "
                VSQL += "AND (" & VUService.SQLIsBetween(M_FolhaCofre.Columns.Data, DataInicio.Date, DataFim.Date) & ")) AS Dispendido "
                VSQL += "FROM " & Tables.M_FolhaCofre & " "
                VSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = @ColunaD) "
                VSQL += "AND (" & VUService.SQLIsBetween(M_FolhaCofre.Columns.Data, DataInicio.Date, DataFim.Date) & ") "
            Else
                ' In this branch only one month is used: Ano and MesFim are written into the text
                ' as numbers, so MesFim = 3 gives MONTH(Data) = 3 in both the subquery and the
                ' outer query.
                VSQL = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS Requisitado, "
                VSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") "
                VSQL += "FROM " & Tables.M_FolhaCofre & " "
                VSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = @ColunaC) AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = " & Ano & ") AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = " & MesFim & ")) AS Dispendido "
                VSQL += "FROM " & Tables.M_FolhaCofre & " "
                VSQL += "WHERE (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = @ColunaD) AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = " & Ano & ") AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = " & MesFim & ") "
            End If
            ' Both branches use the same three parameters. Because the outer query aggregates
            ' without GROUP BY, the database returns one row even when nothing matches, with NULL
            ' in place of the sums.
            Dim TABRes As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, VSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("ColunaC", "C" & Coluna), SQL.Parameter("ColunaD", "D" & Coluna))
            Dim VRequisitado As Double = 0.0
            Dim VDispendido As Double = 0.0
            ' NULL sums, which mean no matching movements, leave the totals at 0.0. Non-NULL sums
            ' are rounded to 2 decimals.
            If (TABRes.Rows.Count <> 0) Then
                If (TABRes.Rows.Item(0).Item(0) IsNot DBNull.Value) Then
                    VRequisitado = UtilService.Arredonda(TABRes.Rows.Item(0).Item(0), 2)
                End If
                If (TABRes.Rows.Item(0).Item(1) IsNot DBNull.Value) Then
                    VDispendido = UtilService.Arredonda(TABRes.Rows.Item(0).Item(1), 2)
                End If
            End If
            ' Only two DTO positions carry data: the credit total goes in the eighth argument and
            ' the debit total in the ninth. Every other field is zero, empty or False.
            Return New DTOFolhaCofre(0, 0, "", "", 0, "", "", VDispendido, VRequisitado, 0.0, 0.0, 0, "", False, "", "", False, "", "")
        End Function

        ''' <summary>
        ''' Vai buscar os valores das colunas 5 até ao final da data fornecida para a entrada com a rubrica correspondente
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <param name="Mes"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValoresColuna5ParaBalancete(IDEscola As Integer, Ano As Integer, Mes As Integer) As List(Of DALDTOs.DTOValoresColunaBalancete)
            ' Builds per-funding-source totals for one month in three steps. Debits of 'D5'
            ' movements are grouped by the entry rubric's source, and credits of 'C5' movements
            ' are grouped by the guia's source. Both result sets are then merged into one table
            ' and summed per NumFonteFinanciamento.
            Dim VRes As New List(Of DTOValoresColunaBalancete)
            Dim VUtilServices As New UtilService
            'PARA AS ENTRADAS - REQUISITADOS
            Dim VSQL As String = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS Requisitado, CAST(0 AS FLOAT) AS Dispendido, " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
            VSQL += "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN "
            VSQL += Tables.M_FolhaCofreEntrada & " ON " & Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " INNER JOIN "
            VSQL += Tables.M_FolhaCofre & " ON " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.PK_FolhaCofre & " INNER JOIN "
            VSQL += Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_FonteFinanciamento & " ON " & D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            VSQL += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'D5') "
            VSQL += "AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = @Ano) AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = @Mes) "
            ' Grouping by funding source key and number gives at most one debit row per source for
            ' the month.
            VSQL += "GROUP BY " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
            Dim TABEntradas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, VSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
            'PARA AS SAÍDAS - DISPENDIDOS
            VSQL = "SELECT CAST(0 AS FLOAT) AS Requisitado, SUM(DISTINCT " & M_FolhaCofre.Columns.EscolaCredito & ") AS Dispendido, " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
            VSQL += "FROM " & Tables.M_FolhaCofre & " INNER JOIN "
            VSQL += Tables.M_FolhaCofreGuia & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofreGuia.FK_FolhaCofreColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.G_GuiaCompRec & " ON " & M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName & " = " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_FonteFinanciamento & " ON " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.G_GuiaCompRecDescriminada & " ON " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_RubricasOrcamentais & " ON " & G_GuiaCompRecDescriminada.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " "
            VSQL += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'C5') "
            VSQL += "AND (YEAR(" & M_FolhaCofre.Columns.Data & ") = @Ano) AND (MONTH(" & M_FolhaCofre.Columns.Data & ") = @Mes)  "
            ' Grouping also by NGuia and movement gives one row per movement and guia for each
            ' funding source, and the loop below adds those rows together. SUM(DISTINCT) counts
            ' the movement's credit once per group. This keeps rows repeated by the joins to
            ' itemised lines and rubrics from being added again.
            VSQL += "GROUP BY " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & G_GuiaCompRec.NGuiaColumn.QualifiedName & ", " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            Dim TABSaidas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, VSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
            'PARA JUNTAR TUDO NUM S DT
            For Each VRowAux As DataRow In TABSaidas.Rows
                TABEntradas.Rows.Add(VRowAux.Try(Of Double)("Requisitado", 0.0), VRowAux.Try(Of Double)("Dispendido", 0.0), VRowAux.Try("PK_FonteFinanciamento", 0), VRowAux.Try(Of String)("NumFonteFinanciamento", "0"))
            Next
            ' Commits the appended rows so that the debit and credit rows sit in the table in the
            ' same state before it is filtered below.
            TABEntradas.AcceptChanges()
            'PARA DEPOIS OBTER A LISTA COM OS DIFERENTES VALORES DE NUMFONTEFINANCIAMENTO
            Dim VListaFFs As List(Of String) = TABEntradas.ColumnAsList(Of String)("NumFonteFinanciamento").Distinct.ToList
            'CICLO PARA POSTERIORMENTE PREENCHER A LISTA DE DTOs A RETORNAR
            For Each VFFAux In VListaFFs.OrderBy(Function(x) x)
                Dim VRequisitado As Double = 0.0
                Dim VDispendido As Double = 0.0
                Dim VPK As Integer = 0
                ' The filter quotes the source number as text. For example, one debit row of 100
                ' and two credit rows of 30 and 20 for the same source give Requisitado 100 and
                ' Dispendido 50. VPK keeps the key from the last matching row.
                For Each VRowAux In TABEntradas.Select("NumFonteFinanciamento = '" & VFFAux & "'")
                    VRequisitado += VRowAux.Try(Of Double)("Requisitado", 0.0)
                    VDispendido += VRowAux.Try(Of Double)("Dispendido", 0.0)
                    VPK = VRowAux.Try("PK_FonteFinanciamento", 0)
                Next
                ' DTOValoresColunaBalancete takes the credit total before the debit total, the
                ' same order DTOFolhaCofre uses. Both totals are rounded only after summing.
                VRes.Add(New DTOValoresColunaBalancete(VPK, VFFAux, UtilService.Arredonda(VDispendido, 2), UtilService.Arredonda(VRequisitado, 2)))
            Next
            ' A month with no 'D5' or 'C5' movements returns an empty list.
            Return VRes
        End Function

        ''' <summary>
        ''' Vai buscar os valores das colunas para o relatório do Tribunal de Contas
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValoresColuna5ParaTribunalContas(IDEscola As Integer, Ano As Integer, FF As String) As DTOFolhaCofre
            ' Produces one row for a whole economic year and one funding source number FF. The
            ' year is filtered on AnoEconomico, not on the movement date. The outer SUM adds
            ' debits of 'D5' movements reached through entries, and the subquery adds credits of
            ' 'C5' movements reached through guias.
            Dim VSQL As String = ""
            Dim VUService As New UtilService
            VSQL = "SELECT SUM(" & M_FolhaCofre.Columns.EscolaDebito & ") AS Requisitado, "
            VSQL += "(SELECT SUM(" & M_FolhaCofre.Columns.EscolaCredito & ") "
            VSQL += "FROM " & Tables.M_FolhaCofre & " INNER JOIN "
            VSQL += Tables.M_FolhaCofreGuia & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofreGuia.FK_FolhaCofreColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.G_GuiaCompRec & " ON " & M_FolhaCofreGuia.FK_GuiaColumn.QualifiedName & " = " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_FonteFinanciamento & " ON " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            ' Inside the subquery the school and year are written in as literal numbers, while the
            ' outer query uses @IDEscola and @Ano. Both carry the same method arguments, so the
            ' two halves filter alike.
            VSQL += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = " & IDEscola & ") AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'C5') "
            VSQL += "AND (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = " & Ano & ") AND (" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @FF)) AS Dispendido "
            VSQL += "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN "
            VSQL += Tables.M_FolhaCofreEntrada & " ON " & Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " INNER JOIN "
            VSQL += Tables.M_FolhaCofre & " ON " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.PK_FolhaCofre & " INNER JOIN "
            VSQL += Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_FonteFinanciamento & " ON " & D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            VSQL += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.Columns.ColunaCaixa & " = 'D5') "
            VSQL += "AND (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @FF) "
            ' The @FF parameter filters both the subquery and the outer query, so debits and
            ' credits are limited to the same source.
            Dim TABRes As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, VSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FF", FF))
            Dim VRequisitado As Double = 0.0
            Dim VDispendido As Double = 0.0
            ' Both sums are read by column name and rounded to 2 decimals. If no row comes back,
            ' the totals stay at 0.0.
            If (TABRes.Rows.Count <> 0) Then
                VRequisitado = UtilService.Arredonda(TABRes.Rows(0).Try(Of Double)("Requisitado", 0.0), 2)
                VDispendido = UtilService.Arredonda(TABRes.Rows(0).Try(Of Double)("Dispendido", 0.0), 2)
            End If
            ' This uses the same DTO layout as the month and range method: credits go in the
            ' eighth argument and debits in the ninth.
            Return New DTOFolhaCofre(0, 0, "", "", 0, "", "", VDispendido, VRequisitado, 0.0, 0.0, 0, "", False, "", "", False, "", "")
        End Function

        ''' <summary>
        ''' Vai buscar o valor da coluna 5 entre duas datas para uma determinada rubrica orçamental de receitas
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <param name="Rubrica"></param>
        ''' <param name="DataInicio"></param>
        ''' <param name="DataFim"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetValorTotalColuna5_DaRubrica(IDEscola As Integer, Ano As Integer, FF As Integer, Rubrica As String, DataInicio As Date, DataFim As Date) As Double
            ' Adds ValorColuna5 of the entries whose rubric maps to the D_ReceitasEstado row with
            ' this Rubrica, for the school and source number FF. Unlike the other queries here, it
            ' has no cash-column filter, so it depends only on which entries exist in the window.
            Dim VSQL As String = ""
            Dim VUService As New UtilService
            VSQL = "SELECT SUM(" & M_FolhaCofreEntrada.Columns.ValorColuna5 & ") AS Total "
            VSQL += "FROM " & Tables.D_RubricasOrcamentais & " INNER JOIN "
            VSQL += Tables.M_FolhaCofreEntrada & " ON " & Tables.D_RubricasOrcamentais & "." & D_RubricasOrcamentais.Columns.PK_RubricaOrcamental & " = " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_RubricaOrcamental & " INNER JOIN "
            VSQL += Tables.M_FolhaCofre & " ON " & Tables.M_FolhaCofreEntrada & "." & M_FolhaCofreEntrada.Columns.FK_FolhaCofre & " = " & Tables.M_FolhaCofre & "." & M_FolhaCofre.Columns.PK_FolhaCofre & " INNER JOIN "
            VSQL += Tables.D_ReceitasEstado & " ON " & D_RubricasOrcamentais.FK_ReceitaEstadoColumn.QualifiedName & " = " & D_ReceitasEstado.PK_ReceitaEstadoColumn.QualifiedName & " INNER JOIN "
            VSQL += Tables.D_FonteFinanciamento & " ON " & D_ReceitasEstado.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            VSQL += "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_ReceitasEstado.Columns.Rubrica & " = @Rubrica) "
            ' Both bounds are formatted as dd-MM-yyyy HH:mm:ss with the invariant culture, and
            ' CONVERT style 105 reads them day first. This keeps the text independent of the
            ' client's culture. The time part is kept, so a DataFim at 00:00:00 leaves out a
            ' movement stamped 10:00 on that same day.
            VSQL += "AND (" & M_FolhaCofre.DataColumn.QualifiedName & " >= CONVERT(DATETIME,'" & DataInicio.ToString("dd-MM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',105)) "
            VSQL += "AND (" & M_FolhaCofre.DataColumn.QualifiedName & " <= CONVERT(DATETIME,'" & DataFim.ToString("dd-MM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',105)) "
            VSQL += "AND (" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @FF) "
            Dim TABRes As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, VSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Rubrica", Rubrica), SQL.Parameter("FF", FF))
            ' The Total column is read by name with a 0.0 fallback and rounded to 2 decimals. A
            ' query that returns no rows gives 0.0.
            If (TABRes.Rows.Count <> 0) Then
                Return UtilService.Arredonda(TABRes.Rows(0).Try(Of Double)("Total", 0.0), 2)
            End If
            Return 0.0
        End Function

        ''' <summary>
        ''' Atualiza a coluna caixa de acordo com o parametrizado
        ''' </summary>
        ''' <param name="PKFolhaCofre"></param>
        ''' <param name="ColCaixa"></param>
        ''' <remarks></remarks>
        Public Sub UpdateColunaCaixa(PKFolhaCofre As Integer, ColCaixa As String, LogUtilizadorIP As String)
            ' Loads the movement by primary key. IsNew means no record with that key was found,
            ' and in that case nothing is saved and no error is raised.
            Dim VSQL As New DALContab.M_FolhaCofre(PKFolhaCofre)
            If (VSQL.IsNew = False) Then
                VSQL.ColunaCaixa = ColCaixa
                ' The user/IP string is passed to Save together with the changed ColunaCaixa.
                VSQL.Save(LogUtilizadorIP)
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Devolve o Pk's dos Encargos associados inicial e considerando todas as repetições.
        ''' </summary>
        ''' <param name="IDFolhaCofre"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDocumentoRDFFolhaCofre(IDFolhaCofre As Integer) As List(Of Integer)
            ' Collects encargo keys in this order: first the movement's own encargo, if it is an
            ' encargo payment, then the encargo of each movement that shares its initial movement,
            ' in ascending NumeroDocumento order.
            Dim result As New List(Of Integer)

            Dim VTMP As New DALContab.M_FolhaCofre(IDFolhaCofre)

            ' Only a movement of type PagamentoGeraisEncargos adds its own encargo directly. Rows
            ' in the loop below are not checked for type.
            If VTMP.FK_TipoMovimentoFolhaCofre = enumFolhaCofreTipoMovimento.PagamentoGeraisEncargos Then
                Dim enc As New M_Encargo(M_Encargo.Columns.FK_FolhaCofre, IDFolhaCofre)
                result.Add(enc.PK_Encargo)
            End If

            ' For a repetition, the lookup switches to its initial movement so that sibling
            ' repetitions are found too. For example, movement 12 with FK_FolhaCofreInicial = 5
            ' searches for rows whose FK_FolhaCofreInicial is 5. A movement with 0 there searches
            ' with its own key.
            If VTMP.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = VTMP.FK_FolhaCofreInicial
            End If

            ' The query matches only rows whose FK_FolhaCofreInicial equals the chosen key, so the
            ' initial movement itself is included only if its own field holds that key.
            Dim VDS As DataSet = DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema).Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre).OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet
            For Each VRow As DataRow In VDS.Tables(0).Rows
                ' The column is read by a name that differs in case from PK_FolhaCofre. This works
                ' because DataTable column lookup by name falls back to a case-insensitive match.
                Dim VL As Integer = CInt(VRow.Item("PK_folhaCofre"))
                Dim enc As New M_Encargo(M_Encargo.Columns.FK_FolhaCofre, VL)
                ' Contains stops an encargo from being listed twice. This happens when the
                ' movement's own encargo, added above, also appears among the repetitions.
                If Not result.Contains(enc.PK_Encargo) Then
                    result.Add(enc.PK_Encargo)
                End If
            Next
            Return result
        End Function

    End Class

End Namespace
