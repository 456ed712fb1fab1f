' Produces a month-by-month table of totals for each economic classification, for one school,
' calendar year and funding source. The result always has a Rubrica column, twelve monthly columns
' and a Total column, and is returned without rows when the personnel program setting is off.
' Otherwise a grouped SQL query sums seven activity value columns per classification and month
' code. The code then collects the distinct classifications, folds each one's rows into twelve
' month buckets and adds one rounded row per classification.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL.Helper
Imports ICSharpCode.SharpZipLib.Zip
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports SubSonic

Namespace DAL
Partial Public Class ImpressoesService

#Region "MAPA C 05.2a - RECURSOS FUNDEB (RECEBIMENTOS E APLICAÇÕES)"

    ''' <summary>
    ''' The DataTable schema is built before any check, so callers get the same columns whether or
    ''' not rows follow.
    ''' </summary>
    Public Function ImprimirMapaC052a(IDEscola As Integer, AnoCivil As Integer, FF As Integer) As DataTable
        Dim utils As New UtilService
        Dim oVenc = New VencimentosService
        Dim DT As New DataTable
        Dim ClausulaWhere As String = ""
        Dim TabelaDados = New DataTable
        DT.Columns.Add("Rubrica", GetType(String))
        DT.Columns.Add("Mes1", GetType(Double))
        DT.Columns.Add("Mes2", GetType(Double))
        DT.Columns.Add("Mes3", GetType(Double))
        DT.Columns.Add("Mes4", GetType(Double))
        DT.Columns.Add("Mes5", GetType(Double))
        DT.Columns.Add("Mes6", GetType(Double))
        DT.Columns.Add("Mes7", GetType(Double))
        DT.Columns.Add("Mes8", GetType(Double))
        DT.Columns.Add("Mes9", GetType(Double))
        DT.Columns.Add("Mes10", GetType(Double))
        DT.Columns.Add("Mes11", GetType(Double))
        DT.Columns.Add("Mes12", GetType(Double))
        DT.Columns.Add("Total", GetType(Double))
        DT.AcceptChanges()
        ' When the service does not use the personnel program, the empty table returned here still
        ' has its columns.
        If Not oVenc.UseProgramaInovarPessoal Then
            ' no v4 inovar pessoal não é usado nestes escolas, devolve a TD vazia
            Return DT
        End If

        ' ClausulaWhere starts out holding the whole SELECT, FROM and JOIN text produced by
        ' SubSonic. The clauses after it are added as raw text, so each one keeps a leading
        ' keyword and a trailing space.
        ClausulaWhere = DB.Select("SUM(" & RequisicaoFundosRubrica.Columns.Activ190Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ191Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ192Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ197Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ198Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ199Valor & " + " _
                                      & RequisicaoFundosRubrica.Columns.Activ957Valor & ") AS Valor",
                         TabelaRubrica.Columns.ClassificacaoEconomica, RequisicaoFundo.Columns.Mes) _
            .From(RequisicaoFundo.Schema) _
            .InnerJoin(RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn, RequisicaoFundo.Pk_RequisicaoFundosColumn) _
            .InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, RequisicaoFundosRubrica.Fk_RubricaColumn) _
            .BuildSqlStatement()

        ' School, year and funding source go in as named parameters, and their values are supplied
        ' with the SQL.Q call below.
        ClausulaWhere &= "WHERE (" & Tables.RequisicaoFundo & "." & RequisicaoFundo.Columns.Fk_Escola & " = @IDEscola) " _
                      & "AND (" & Tables.RequisicaoFundo & "." & RequisicaoFundo.Columns.Ano & " = @AnoCivil)  "
        ClausulaWhere &= "AND (" & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " = @FF) "
        ClausulaWhere &= "GROUP BY " & TabelaRubrica.Columns.ClassificacaoEconomica & ", " & RequisicaoFundo.Columns.Mes & " "
        ClausulaWhere &= "ORDER BY " & TabelaRubrica.Columns.ClassificacaoEconomica & " "


        ' Na tabela coloca o total de cada Mês por Item
        TabelaDados = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, ClausulaWhere, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                    {SQL.Parameter(Of Integer)("AnoCivil", AnoCivil), SQL.Parameter(Of Integer)("FF", FF)})

        ' The list keeps each classification once, in the order the query returns them, so output
        ' rows follow the ORDER BY.
        Dim itemMapa As List(Of String) = New List(Of String)

        For Each Coluna As DataRow In TabelaDados.Rows
            'Obter os itens que compõem a tabela
            Dim item As String = utils.TryGetValue(Of String)(Coluna("ClassificacaoEconomica"), String.Empty)
            If Not itemMapa.Contains(item) Then
                itemMapa.Add(item)
            End If
        Next

        For i As Integer = 0 To itemMapa.Count - 1
            ' Para cada item da tabela coloca os respectivos valores por mês
            Dim mes1 As Double = 0
            Dim mes2 As Double = 0
            Dim mes3 As Double = 0
            Dim mes4 As Double = 0
            Dim mes5 As Double = 0
            Dim mes6 As Double = 0
            Dim mes7 As Double = 0
            Dim mes8 As Double = 0
            Dim mes9 As Double = 0
            Dim mes10 As Double = 0
            Dim mes11 As Double = 0
            Dim mes12 As Double = 0
            Dim Linha As DataRow()

            ' This gathers every month row for the current classification from the results already
            ' in memory, without another database call.
            Linha = TabelaDados.Select("ClassificacaoEconomica = '" & itemMapa(i) & "' ")
            For Each itemRow As DataRow In Linha
                Dim mes As Integer = utils.TryGetValue(Of Integer)(itemRow("Mes"), 0)
                Dim valor As Double = utils.TryGetValue(Of Double)(itemRow("Valor"), 0)
                ' Zero values are skipped because adding them would not change any bucket.
                If valor = 0 Then
                    Continue For
                End If

                ' Several codes map to one month. For example, codes 3, 23, 33 and 43 all go to
                ' mes3, and 10, 210, 310 and 410 all go to mes10. A code not listed here is
                ' dropped and does not count toward Total.
                Select Case mes
                    Case 1, 21, 31, 41
                        mes1 += valor
                    Case 2, 22, 32, 42
                        mes2 += valor
                    Case 3, 23, 33, 43
                        mes3 += valor
                    Case 4, 24, 34, 44
                        mes4 += valor
                    Case 5, 25, 35, 45
                        mes5 += valor
                    Case 6, 26, 36, 46
                        mes6 += valor
                    Case 7, 27, 37, 47
                        mes7 += valor
                    Case 8, 28, 38, 48
                        mes8 += valor
                    Case 9, 29, 39, 49
                        mes9 += valor
                    Case 10, 210, 310, 410
                        mes10 += valor
                    Case 11, 211, 311, 411
                        mes11 += valor
                    Case 12, 212, 312, 412
                        mes12 += valor
                End Select

            Next
            Dim item As String = itemMapa(i)
            ' From 2023, codes of six or more characters get dots, and any spaces are then
            ' removed. For example, "010203" becomes "01.0203" and then "01.02.03".
            If AnoCivil >= 2023 Then
                If item.Length >= 6 Then
                    item = item.Insert(2, ".")
                    item = item.Insert(5, ".")
                    item = item.Replace(" ", "")
                End If
            End If

            ' Each month is rounded on its own. Total is the rounded sum of the unrounded months,
            ' so it can differ by a cent from the sum of the shown months.
            DT.Rows.Add(item, Math.Round(mes1, 2), Math.Round(mes2, 2), Math.Round(mes3, 2), Math.Round(mes4, 2),
                        Math.Round(mes5, 2), Math.Round(mes6, 2), Math.Round(mes7, 2), Math.Round(mes8, 2),
                        Math.Round(mes9, 2), Math.Round(mes10, 2), Math.Round(mes11, 2), Math.Round(mes12, 2),
                        Math.Round(mes1 + mes2 + mes3 + mes4 + mes5 + mes6 + mes7 + mes8 + mes9 + mes10 + mes11 + mes12, 2))
            DT.AcceptChanges()
        Next

        ' The table holds one row per distinct classification, and every row is marked unchanged
        ' by AcceptChanges.
        Return DT

    End Function

#End Region

End Class
End Namespace
