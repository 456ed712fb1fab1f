' Reads payroll data through the Pessoal SubSonic provider and turns it into pension-deduction
' totals by month, by month and deduction type, or by person and funding source. The deduction
' queries join Vencimento to VencimentosDescontosIR and to VencimentosDescontosIRSSupl for school
' 1 and a normalised year. Their month codes are folded into calendar months 1 to 12. Other
' queries total GuiasVencimento rows of discount types 5 and 555 by payment month, or look up a
' rubric description. Two procedures pass payment-date changes to RequisicaoFundosService, but
' only when UseProgramaGalmelioPessoal succeeds.
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports Contabilidade.Core.Enumerations
Imports GalmelioGeral
Imports ContabilidadeDAL.DAL
Imports InovarDal.DALPESSOAL
Imports GalmelioServices.Pessoal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class VencimentosService

        ''' <summary>
        ''' Probe used as a guard by the two ReqFundos procedures: it returns True when constructing
        ''' Cae with key 1 raises no exception, and any exception of any type yields False.
        ''' </summary>
        Public Function UseProgramaGalmelioPessoal() As Boolean
            Try
                ' The object is built only for its side effect of possibly throwing and is then
                ' discarded.
                Dim cae = New InovarDal.DALPESSOAL.Cae(1)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Returns pension-deduction totals keyed by month. The sums come from the IR table and the
        ''' supplementary table and are added together. With ValidaMesPagamento a month's total can
        ''' be moved to the month its guide was paid.
        ''' </summary>
        Public Function GetDescontoIRSPensoes(ByVal Ano As Integer, ByVal ValidaMesPagamento As Boolean) As Dictionary(Of Integer, Double)

            Dim result As New Dictionary(Of Integer, Double)
            Dim strSql As String = ""

            ' Every query in this class binds the value returned here as @Ano, never the caller's
            ' raw year.
            Ano = UtilService.GetAnoCivilCorreto(Ano)

            ' Sums DescontoPensoes per stored Mes code. HAVING drops codes whose sum is zero, so a
            ' month with no deductions has no row at all.
            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIR & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIR.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))

            ' Same aggregation over the supplementary table's ValorDescontoPensoes. Its rows are
            ' added into the same monthly total as the first query's rows.
            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIRSSupl & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIRSSupl.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT1 As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))

            'usado para soma-lo as guias no mesmo mês, pois acontece o caso dele ir declarar num mês e depois entregar a guia no mês seguinte
            'e temos de verificar em que mês é que o total esta
            Dim DTDesp As New DataTable
            ' DTDesp stays an empty table with no columns unless this branch runs, and it is
            ' filtered only inside the same ValidaMesPagamento condition below. One row is
            ' returned per distinct combination of type, payment month and guide month, for guides
            ' paid in @Ano.
            If ValidaMesPagamento = True Then
                strSql = "SELECT " & Desconto.TipoDescontoColumn.QualifiedName & ", MONTH(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & ") AS MesPag, MONTH(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ") AS MesGuia "
                strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.GuiasVencimento & " INNER JOIN "
                strSql = strSql & InovarDal.DALPESSOAL.Tables.Desconto & " ON " & GuiasVencimento.Fk_DescontoColumn.QualifiedName & " = " & Desconto.Pk_DescontoColumn.QualifiedName & " "
                strSql = strSql & "WHERE (YEAR(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & ") = @Ano) AND (" & Desconto.TipoDescontoColumn.QualifiedName & " IN (5, 555)) "
                strSql = strSql & "GROUP BY " & Desconto.TipoDescontoColumn.QualifiedName & ", MONTH(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & "), MONTH(" & GuiasVencimento.DataGuiaColumn.QualifiedName & ")  "
                DTDesp = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))
            End If

            ' Every calendar month is visited, even when neither query returned a row for it, so a
            ' zero total is still produced for it.
            For i As Integer = 1 To 12

                ' Builds a DataTable filter list that gathers each stored month code belonging to
                ' month i. For i = 3 the list is "(3, 23, 33, 43, 53)" and for i = 12 it is "(12,
                ' 212, 312, 412, 512)".
                Dim MesesRem As String = "(" & i & ", 2" & i & ", 3" & i & ", 4" & i & ", 5" & i & ")"

                Dim dblTotal As Double = 0
                Dim intMes As Integer = i

                ' The filter uses the result column name Mes, so the queries above must keep
                ' returning the month under that name. DataRows.Try supplies 0 when Total can't be
                ' read.
                For Each r As DataRow In DT.Select("Mes IN " & MesesRem & "")
                    dblTotal = dblTotal + DataRows.Try(r, "Total", CDbl(0))
                Next

                For Each r As DataRow In DT1.Select("Mes IN " & MesesRem & "")
                    dblTotal = dblTotal + DataRows.Try(r, "Total", CDbl(0))
                Next

                ' The move is looked for only when the month has a nonzero total. A zero month
                ' always stays under its own key.
                If dblTotal <> 0 AndAlso ValidaMesPagamento = True Then
                    'Existem alguma guias pagas no mes seguinte, temos de ver se alguma delas tem pagamento nesse mês
                    Dim ListaMesPag = DTDesp.Select("MesGuia = " & i & "")
                    If Not ListaMesPag Is Nothing AndAlso ListaMesPag.Count > 0 Then
                        ' Only the first matching row is used, in the order Select returns. For
                        ' example, if the first row for MesGuia 3 has MesPag 4, month 3's total is
                        ' stored under key 4. A MesPag of 0 or no row at all leaves the key at 3.
                        If ListaMesPag(0).Try("MesPag", 0) <> 0 Then
                            intMes = ListaMesPag(0).Try("MesPag", 0)
                        End If
                    End If
                End If

                ' With ValidaMesPagamento, several months can map to the same key. An existing key
                ' keeps its value unless this total is nonzero, in which case it is added to it. For
                ' example, if month 3 moves 50 to key 4 and month 4 then totals 100, key 4 ends at
                ' 150.
                If ValidaMesPagamento = True Then
                    If Result.ContainsKey(intMes) Then
                        If dblTotal <> 0 Then
                            Result(intMes) = UtilService.Arredonda(Result(intMes) + dblTotal, 2)
                        End If
                    Else
                        Result.Add(intMes, UtilService.Arredonda(dblTotal, 2))
                    End If
                Else
                    ' Without validation each i is added exactly once, so Add can't hit a
                    ' duplicate key. The result then holds keys 1 to 12 in order.
                    Result.Add(intMes, UtilService.Arredonda(dblTotal, 2))
                End If

            Next

            ' Months that received no entry, because their own total moved elsewhere, are filled
            ' with 0 so that callers always find keys 1 to 12.
            If ValidaMesPagamento = True Then
                For i As Integer = 1 To 12
                    If Not Result.ContainsKey(i) Then
                        Result.Add(i, 0)
                    End If
                Next
            End If

            Return Result

        End Function

        Public Function GetDescontoIRSPensoesPorFF(ByVal Ano As Integer, ByVal FF As String) As Dictionary(Of Integer, Double)
            Dim Result As New Dictionary(Of Integer, Double)
            Dim strSql As String = ""

            Ano = UtilService.GetAnoCivilCorreto(Ano)

            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIR & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIR.Fk_VencimentoColumn.QualifiedName & " "
            ' FF is passed as a string parameter and compared with Vencimento's FonteFinanciamento
            ' column.
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("FF", FF), SQL.Parameter("Ano", Ano))

            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIRSSupl & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIRSSupl.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT1 As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("FF", FF), SQL.Parameter("Ano", Ano))


            For i As Integer = 1 To 12

                Dim MesesRem As String = "(" & i & ", 2" & i & ", 3" & i & ", 4" & i & ", 5" & i & ")"

                Dim dblTotal As Double = 0

                For Each r As DataRow In DT.Select("Mes IN " & MesesRem & "")
                    dblTotal = dblTotal + DataRows.Try(r, "Total", CDbl(0))
                Next

                For Each r As DataRow In DT1.Select("Mes IN " & MesesRem & "")
                    dblTotal = dblTotal + DataRows.Try(r, "Total", CDbl(0))
                Next

                ' One entry per month, so Add never meets a duplicate key.
                Result.Add(i, UtilService.Arredonda(dblTotal, 2))

            Next

            Return Result
        End Function

        ''' <summary>
        ''' Like GetDescontoIRSPensoesPorFF, but each month keeps the two sources apart. Each value
        ''' is a two-item list, first the IR table's total tagged 5, then the supplementary table's
        ''' total tagged 555.
        ''' </summary>
        Public Function GetDescontoIRSPensoesComTipoDesconto(ByVal Ano As Integer, ByVal FF As String) As Dictionary(Of Integer, List(Of Tuple(Of Integer, Double)))
            Dim Result As New Dictionary(Of Integer, List(Of Tuple(Of Integer, Double)))
            Dim strSql As String = ""

            Ano = UtilService.GetAnoCivilCorreto(Ano)

            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIR & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIR.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("FF", FF), SQL.Parameter("Ano", Ano))

            strSql = "SELECT " & Vencimento.MesColumn.QualifiedName & ", SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIRSSupl & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIRSSupl.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) "
            strSql = strSql & "GROUP BY " & Vencimento.MesColumn.QualifiedName & " "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT1 As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("FF", FF), SQL.Parameter("Ano", Ano))

            For i As Integer = 1 To 12

                Dim MesesRem As String = "(" & i & ", 2" & i & ", 3" & i & ", 4" & i & ", 5" & i & ")"

                Dim dblTotalIR As Double = 0
                Dim dblTotalEnviaDeclaracao As Double = 0

                Dim ItemIR, ItemEnviaDecla As Tuple(Of Integer, Double)

                For Each r As DataRow In DT.Select("Mes IN " & MesesRem & "")
                    dblTotalIR = dblTotalIR + DataRows.Try(r, "Total", CDbl(0))
                Next
                ' The tag 5 matches the TipoDesconto code that the guide queries in this class use
                ' alongside 555.
                ItemIR = Tuple.Create(5, UtilService.Arredonda(dblTotalIR, 2))

                For Each r As DataRow In DT1.Select("Mes IN " & MesesRem & "")
                    dblTotalEnviaDeclaracao = dblTotalEnviaDeclaracao + DataRows.Try(r, "Total", CDbl(0))
                Next
                ' Both tuples are built even when their totals are zero, so every list always has
                ' exactly two items in this order.
                ItemEnviaDecla = Tuple.Create(555, UtilService.Arredonda(dblTotalEnviaDeclaracao, 2))

                Result.Add(i, {ItemIR, ItemEnviaDecla}.ToList)

            Next

            Return Result
        End Function

        ''' <summary>
        ''' Returns pension totals for one month keyed by a string
        ''' "IRS-&lt;Docente&gt;-&lt;FonteFinanciamento&gt;" for IR rows or
        ''' "IRSS-&lt;Docente&gt;-&lt;FonteFinanciamento&gt;" for supplementary rows. With
        ''' JuntaMesesAdicionais, the related month codes are included as well.
        ''' </summary>
        Public Function GetDescontoIRSPensoes(ByVal Ano As Integer, ByVal Mes As Integer, ByVal JuntaMesesAdicionais As Boolean) As Dictionary(Of String, Double)

            Dim result As New Dictionary(Of String, Double)
            Dim strSql As String = ""
            Dim MesesRem As String = ""

            ' For Mes = 7 the list is "(7, 27, 37, 47, 57)" with the flag set and "(7)" without
            ' it. Mes is an Integer, so only digits go into the SQL text.
            If JuntaMesesAdicionais = True Then

                MesesRem = "(" & Mes & ", 2" & Mes & ", 3" & Mes & ", 4" & Mes & ", 5" & Mes & ")"

            Else

                MesesRem = "(" & Mes & ")"

            End If

            Ano = UtilService.GetAnoCivilCorreto(Ano)

            ' The key is built in SQL with + string concatenation. FonteFinanciamento is cast to
            ' VARCHAR so it can be joined to the Docente text.
            strSql = "SELECT 'IRS-' + " & Pessoal.DocenteColumn.QualifiedName & " + '-' + CAST(" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " AS VARCHAR(50)) AS Docente, SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIR & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIR.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "INNER JOIN " & InovarDal.DALPESSOAL.Tables.Pessoal & " ON " & Vencimento.Fk_PessoalColumn.QualifiedName & " = " & Pessoal.Pk_PessoalColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) AND (" & Vencimento.MesColumn.QualifiedName & " IN " & MesesRem & ") "
            strSql = strSql & "GROUP BY 'IRS-' + " & Pessoal.DocenteColumn.QualifiedName & " + '-'  + CAST(" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " AS VARCHAR(50)) "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIR.DescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))

            ' The IR query's grouped keys seed the dictionary directly, mapping the Docente column
            ' to the Total column.
            result = DT.ToDictionary(Of String, Double)("Docente", "Total")

            strSql = "SELECT 'IRSS-' + " & Pessoal.DocenteColumn.QualifiedName & " + '-'  + CAST(" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " AS VARCHAR(50)) AS Docente, SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.Vencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.VencimentosDescontosIRSSupl & " ON " & Vencimento.Pk_VencimentoColumn.QualifiedName & " = " & VencimentosDescontosIRSSupl.Fk_VencimentoColumn.QualifiedName & " "
            strSql = strSql & "INNER JOIN " & InovarDal.DALPESSOAL.Tables.Pessoal & " ON " & Vencimento.Fk_PessoalColumn.QualifiedName & " = " & Pessoal.Pk_PessoalColumn.QualifiedName & " "
            strSql = strSql & "WHERE (" & Vencimento.Fk_EscolaColumn.QualifiedName & " = 1) AND (" & Vencimento.AnoColumn.QualifiedName & " = @Ano) AND (" & Vencimento.MesColumn.QualifiedName & " IN " & MesesRem & ") "
            strSql = strSql & "GROUP BY 'IRSS-' + " & Pessoal.DocenteColumn.QualifiedName & " + '-'  + CAST(" & Vencimento.FonteFinanciamentoColumn.QualifiedName & " AS VARCHAR(50)) "
            strSql = strSql & "HAVING (SUM(" & VencimentosDescontosIRSSupl.ValorDescontoPensoesColumn.QualifiedName & ") <> 0)"

            Dim DT1 As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))

            ' The supplementary rows are merged into the same dictionary. Their "IRSS-" prefix
            ' differs from "IRS-", so they form separate entries rather than being added to the IR
            ' totals.
            For Each r As DataRow In DT1.Rows
                Dim Docente As String = r.Try("Docente", "")
                If Not Result.ContainsKey(Docente) Then
                    Result.Add(Docente, 0.0)
                End If
                ' Adding rather than assigning keeps a running sum if the same key arrives more
                ' than once. A missing Total counts as 0.
                Result(Docente) = Result(Docente) + r.Try("Total", CDbl(0))
            Next

            Return Result
        End Function

        ''' <summary>
        ''' Returns, for each calendar month, the amounts on guides of discount types 5 and 555 paid
        ''' in that month of the normalised year. The two types are added together, and keys 1 to 12
        ''' are always present.
        ''' </summary>
        Public Function GetDescontoIRSPensoesGuias(ByVal Ano As Integer) As Dictionary(Of Integer, Double)

            Dim result As New Dictionary(Of Integer, Double)
            Dim strSql As String = ""

            Ano = UtilService.GetAnoCivilCorreto(Ano)

            ' Each row's amount is the sum of the four FF value columns. Rows are grouped by type
            ' and by payment month, so a month can have up to two rows.
            strSql = "SELECT " & Desconto.TipoDescontoColumn.QualifiedName & ", MONTH(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & ") AS Mes, SUM(" & GuiasVencimento.FF111ValorColumn.QualifiedName & " + " & GuiasVencimento.FF123ValorColumn.QualifiedName & " + " & GuiasVencimento.FF153ValorColumn.QualifiedName & " + " & GuiasVencimento.FF242ValorColumn.QualifiedName & ") AS Total "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.GuiasVencimento & " INNER JOIN "
            strSql = strSql & InovarDal.DALPESSOAL.Tables.Desconto & " ON " & GuiasVencimento.Fk_DescontoColumn.QualifiedName & " = " & Desconto.Pk_DescontoColumn.QualifiedName & " "
            strSql = strSql & "WHERE (YEAR(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & ") = @Ano) AND (" & Desconto.TipoDescontoColumn.QualifiedName & " IN (5, 555)) "
            strSql = strSql & "GROUP BY " & Desconto.TipoDescontoColumn.QualifiedName & ", MONTH(" & GuiasVencimento.DataPagamentoColumn.QualifiedName & ") "
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Ano", Ano))

            For i As Integer = 1 To 12

                Dim dblTotal As Double = 0
                Dim ExisteIR = DT.Select("TipoDesconto = 5 AND Mes = " & i & "").Length > 0
                Dim ExisteEnviaDecla = DT.Select("TipoDesconto = 555 AND Mes = " & i & "").Length > 0

                ' Filtering only on Mes adds both types together. For example, type 5 rows
                ' totalling 120 and type 555 rows totalling 30 in month 6 give 150 for key 6.
                For Each r As DataRow In DT.Select("Mes = " & i & "")
                    dblTotal = dblTotal + DataRows.Try(r, "Total", CDbl(0))
                Next

                Result.Add(i, UtilService.Arredonda(dblTotal, 2))

            Next


            Return Result

        End Function

        'Retorna a descrição de uma rubrica de abono de prémio de desempenho
        Public Function GetDescricaoRubricaAbono(ByVal Rubrica As String) As String

            ' Spaces are removed on both sides of the comparison, so "02 01 13" and "020113" match
            ' each other whichever side holds the spaces.
            Dim strSql As String = ""
            strSql = "SELECT " & TabelaRubrica.DesignacaoColumn.QualifiedName & " "
            strSql = strSql & "FROM " & InovarDal.DALPESSOAL.Tables.TabelaRubrica & " "
            strSql = strSql & "WHERE (REPLACE(" & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ",' ' ,'') = @Rubrica) "
            Dim DT As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, strSql, SQL.Parameter("Rubrica", Replace(Rubrica, " ", "")))


            ' No matching rubric gives an empty string rather than Nothing. When several match,
            ' the first row returned is used.
            If DT.Rows.Count = 0 Then
                Return ""
            Else
                Return DT.Rows(0).Try(TabelaRubrica.Columns.Designacao, "")
            End If

        End Function

        ''' <summary>
        ''' Does nothing when the probe fails. Otherwise it hands the list of rubric IDs and the log
        ''' user to RequisicaoFundosService.DeleteDataPagamentoReqFundos.
        ''' </summary>
        Public Sub DeleteDataPagamentoReqFundos(ByVal ListaIDReqFundosRubricas As List(Of Integer), ByVal PKFolhaCofre As Integer, ByVal UtilizadorLog As String)

            ' The service is created only after the guard passes, so it is never instantiated when
            ' the probe fails.
            If Not UseProgramaGalmelioPessoal() Then Exit Sub

            Dim objReqFundos = New InovarServices.Pessoal.RequisicaoFundosService
            objReqFundos.DeleteDataPagamentoReqFundos(ListaIDReqFundosRubricas, UtilizadorLog)

        End Sub

        ''' <summary>
        ''' Same guard as the delete, then sets the payment date of a single rubric through
        ''' RequisicaoFundosService.UpdateDataPagamentoReqFundosRubrica.
        ''' </summary>
        Public Sub UpdateDataPagamentoReqFundos(ByVal IDReqFundosRubrica As Integer, ByVal Dia As DateTime, ByVal UtilizadorLog As String)

            If Not UseProgramaGalmelioPessoal() Then Exit Sub

            Dim objReqFundos = New InovarServices.Pessoal.RequisicaoFundosService
            objReqFundos.UpdateDataPagamentoReqFundosRubrica(IDReqFundosRubrica, Dia, UtilizadorLog)

        End Sub

    End Class
End Namespace
