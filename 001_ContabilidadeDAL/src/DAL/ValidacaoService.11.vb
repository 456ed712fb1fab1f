' Validation checks that compare payroll sheets (FolhasVencimento, read from the Pessoal database)
' with accounting launches and analytic cost records in the Contabilidade database. Each check
' returns a list of DTOValidadorDadosGerais with one entry for each mismatch it finds. The SQL is
' built as text and run through MilaLia.Core.SQL.Q, with the school id passed as a parameter. Rows
' are then matched in memory using DataTable.Select, Distinct and dictionaries keyed by month.
' Launches come from a per-year table chosen by UtilsSNCService.GetTableNameLancamentosPOC, and
' rows tied to annulments are removed before any comparison.
' GetLstIsFolhasVencimentosLancamentosPOC supplies
' Check_DiferencasValoresFolhasVencimentoRegistadas with the keys of sheets that have launches;
' month values above 12 are grouped with a base month by a digit placed before it.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL

    Partial Public Class ValidacaoService

#Region "Check"

#Region "Folha Vencimento e POC"

        ''' <summary>
        ''' Valida se existem folhas de vencimento que não estão a ser utilizadas no mapa
        ''' </summary>
        Private Function Check_FolhasVencimentoNaoRegistadasAnalitica(IDEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOValidadorDadosGerais)
            ' Returns one entry per sheet row whose month and funding-source group has no sheet
            ' referenced by D_POCECargaHorariaVencimentos; an empty list means every group is
            ' referenced.
            Dim ret As New List(Of DTOValidadorDadosGerais)

            Dim SQL As String = ""

            Dim UtilService As New UtilService

            ' Obtem dados da folha de vencimentos...
            SQL = "SELECT DISTINCT " &
                  FolhasVencimento.Columns.Pk_FolhasVencimentos & ", " &
                  FolhasVencimento.Columns.Mes & ", " &
                  FolhasVencimento.Columns.FonteFinanciamento & ", " &
                  "SUM(" & FolhasVencimentosDescricao.ValorFolhaColumn.QualifiedName & ") AS Valor "
            ' Sheets are joined to their description lines so the summed ValorFolha per sheet,
            ' month and funding source can be filtered by the HAVING clause.
            SQL &= "FROM " &
                  InovarDal.DALPESSOAL.Tables.FolhasVencimento & " INNER JOIN "

            SQL &= " " & InovarDal.DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = " & FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " "

            ' When the range is exactly 1 January to 31 December of DataInicio's year, the Ano
            ' column alone filters; any other range builds a date from Ano and Mes and tests it
            ' against the bounds.
            If DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31) Then
                SQL &= "WHERE (" & FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & FolhasVencimento.Columns.Ano & " = " & DataInicio.Year & ") "
            Else
                SQL &= "WHERE (" & FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) "
                ' Month values above 12 become their last digit padded with a zero before the date
                ' is built: Ano 2020 with Mes 25 gives '2020'+'05'+'01', which is 1 May 2020, the
                ' same date Mes 5 gives; the bounds are inlined as the strings ToYYYYMMDD returns.
                SQL &= "AND (CAST(CAST(" & FolhasVencimento.Columns.Ano & " AS Varchar(50)) + CASE WHEN RIGHT('0'+cast(" & FolhasVencimento.Columns.Mes & " AS VARCHAR(10)),2) > 12 then '0'+RIGHT(" & FolhasVencimento.Columns.Mes & ",1) ELSE RIGHT('0'+cast(" & FolhasVencimento.Columns.Mes & " AS VARCHAR(10)),2) END + '01' AS datetime) " &
                                    " BETWEEN '" & UtilService.ToYYYYMMDD(DataInicio) & "' AND '" & UtilService.ToYYYYMMDD(DataFim) & "') "
            End If
            SQL &= "GROUP BY " & FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & "," & FolhasVencimento.MesColumn.QualifiedName & "," & FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " "
            ' Sheets whose description values sum to zero are left out and so are never reported.
            SQL &= "HAVING SUM(" & FolhasVencimentosDescricao.ValorFolhaColumn.QualifiedName & ") <> 0 "
            ' Ordering by the raw Mes column puts a Mes of 25 after 12, and the entries are
            ' returned in that order.
            SQL &= "ORDER BY " & FolhasVencimento.Columns.Mes & " "

            ' Only the school id is a parameter; the year and date bounds above are concatenated
            ' into the text.
            Dim dadosFV = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))

            Dim lstFv As List(Of Integer) = dadosFV.Distinct("Pk_FolhasVencimentos").ToList

            ' With no sheets there is nothing to check, and returning here also keeps the IN list
            ' below from being empty.
            If lstFv.Count = 0 Then Return ret


            ' Obtem dados de lançamentos...
            SQL = "SELECT DISTINCT " & D_POCECargaHorariaVencimentos.FkFolhasVencColumn.QualifiedName & " "
            SQL &= "FROM " & DALContab.Tables.D_POCECargaHorariaVencimentos & " "
            ' The sheet keys are inlined with BuildIN, so this returns which of them the analytic
            ' records reference through FkFolhasVenc.
            SQL &= "WHERE (" & D_POCECargaHorariaVencimentos.FkFolhasVencColumn.QualifiedName & " IN " & UtilService.BuildIN(lstFv, "") & ") "

            Dim dadosContabilidade = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)


            ' Each grouped sheet row is checked separately, so an unreferenced month and
            ' funding-source group is reported once for every sheet row it contains.
            For Each rowFv As DataRow In dadosFV.Rows
                ' Null or missing month and funding source fall back to 0 through Try.
                Dim Mes As Integer = rowFv.Try("Mes", 0)
                Dim FF As Integer = rowFv.Try("FonteFinanciamento", 0)

                ' Se mes for superior a 12, salta...
                If Mes > 12 Then Continue For

                ' Builds the month group: for Mes 5 the list is (5, 25, 35, 45).
                Dim inMQuery = "(" & Mes & ", 2" & Mes & ", 3" & Mes & ", 4" & Mes & ")"


                ' Keys of every sheet with the same funding source in that month group; the
                ' current row always satisfies the filter, so the list is never empty.
                Dim lst = dadosFV.Select("Mes IN " & inMQuery & " AND FonteFinanciamento = " & FF & "  ").Distinct("Pk_FolhasVencimentos").ToList
                ' The semicolons in the ToCsv output are replaced with commas to form the IN list
                ' matched against the analytic keys.
                Dim exists = dadosContabilidade.Select("FkFolhasVenc IN (" & lst.ToCsv.Replace(";", ",") & ")")

                ' A reference to any sheet in the group counts as registration for the whole
                ' group.
                If exists.Length > 0 Then Continue For

                Dim M = UtilService.NomeDoMes(rowFv.Try("Mes", 0))
                ' The entry carries id 0, the month name and the funding source.
                ret.Add(New DTOValidadorDadosGerais(0, M, "FF: " & FF))
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Obtém valores de master de FVs com lançamentos
        ''' </summary>
        ''' <returns>Valores de master de FVs com lançamentos</returns>
        Private Function GetLstIsFolhasVencimentosLancamentosPOC(IDEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of Integer)
            Dim UtilService As New UtilService
            ' The launch table is chosen from DataInicio's year only, even when DataFim falls in
            ' another year.
            Dim TableNameLancamentosPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
            Dim TableResult As String = TableNameLancamentosPOC._NomeTabela

            ' Obtem FKs FV...
            Dim SQL As String = "SELECT DISTINCT " & TableNameLancamentosPOC._NomeTabelaPCampos & "NumeroLancamento, " & TableResult & ".FK_FolhaVencimentos "
            SQL &= "FROM " & TableResult & " "
            ' Only this school's launches that are linked to a sheet (FK_FolhaVencimentos not 0)
            ' and dated within the range are read.
            SQL &= "WHERE " & TableResult & ".FK_Escola = @IDEscola AND " & TableResult & ".FK_FolhaVencimentos <>0 AND " & UtilService.SQLIsBetween(TableResult & ".DataLancamento", DataInicio, DataFim) & " "
            ' Rows that annul another launch are excluded here; launches that were themselves
            ' annulled are removed after the query.
            SQL &= "AND " & TableResult & ".AnulacaoDePK_LancamentoPOC IS NULL "
            ' Years before 2018 accept accounts whose code starts with 64; later years accept any
            ' account starting with 6.
            If DataInicio.Year < 2018 Then
                SQL &= "AND " & TableResult & ".ContaPOC LIKE '64%' "
            Else
                SQL &= "AND " & TableResult & ".ContaPOC LIKE '6%' "
            End If
            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))

            ' Remove Valores que refenciam uma anulação...
            Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dt, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")

            ' No launches gives an empty list, which the caller replaces with -1.
            If dt.Rows.Count = 0 Then Return New List(Of Integer)

            Return dt.Distinct("FK_FolhaVencimentos").ToList
        End Function

        ''' <summary>
        ''' obtem datas de folhas de vencimento que não correspondem 
        ''' a lancamentos (somatorio) de débitos correspondentes aos 
        ''' movimentos do mapa de pessoal
        ''' </summary>
        ''' <returns>Lista  de datas onde não existe correspondência</returns>
        Private Function Check_DiferencasValoresFolhasVencimentoRegistadas(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            ' Works in two phases: analytic totals are first compared with sheet-linked launch
            ' totals by month, and only if that finds nothing are the net ANALIVENC launch totals
            ' compared with the same launch totals.
            Dim ret As New List(Of DTOValidadorDadosGerais)

            Dim UtilService As New UtilService
            Dim DataInicio = New Date(AnoEconomico, 1, 1)
            Dim DataFim = New Date(AnoEconomico, 12, 31)

            Dim TableNameLancamentosPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim TableResult As String = TableNameLancamentosPOC._NomeTabela
            ' The Pessoal database name lets the Contabilidade queries join its FolhasVencimentos
            ' table by a three-part name.
            Dim PessoalDb As String = MilaLia.Core.SQL.GetBdName(ConnString.SubsonicProviderHelpers.Pessoal)

            '------------------------------------------------------------------
            ' Somatório valores folha Vencimento
            '------------------------------------------------------------------
            Dim SQL As String = "SELECT " & TableResult & ".NumeroLancamento, SUM(" & TableResult & ".ValorDebito) AS TotalDebito, " & PessoalDb & ".dbo.FolhasVencimentos.mes "
            SQL &= "FROM " & TableResult & " "
            SQL &= "INNER JOIN " & PessoalDb & ".dbo.FolhasVencimentos on " & PessoalDb & ".dbo.FolhasVencimentos.PK_FolhasVencimentos=" & TableResult & ".FK_FolhaVencimentos "
            SQL &= "WHERE " & TableResult & ".FK_Escola = @IDEscola AND " & TableResult & ".FK_FolhaVencimentos <>0 AND " & UtilService.SQLIsBetween(TableResult & ".DataLancamento", DataInicio, DataFim) & " "
            SQL &= "AND " & TableResult & ".AnulacaoDePK_LancamentoPOC IS NULL "
            ' Before 2018, debits on accounts starting with 64 are summed; later years sum debits
            ' on accounts starting with 63.
            If AnoEconomico < 2018 Then
                SQL &= "AND " & TableResult & ".ContaPOC LIKE '64%' "
            Else
                SQL &= "AND " & TableResult & ".ContaPOC LIKE '63%' "
            End If
            ' Grouping by launch number and sheet month gives one debit total per launch and
            ' month, and these are added up per month below.
            SQL &= "GROUP BY " & TableResult & ".NumeroLancamento, " & PessoalDb & ".dbo.FolhasVencimentos.mes "
            SQL &= "ORDER BY " & PessoalDb & ".dbo.FolhasVencimentos.mes "

            Dim dtContabFV As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            ' Remove Valores que refenciam uma anulação...
            Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtContabFV, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")

            ' DicoFV maps each sheet month to the summed debits of the sheet-linked launches; for
            ' example, two launches in month 3 with 100.5 and 49.5 give DicoFV(3) = 150.
            Dim DicoFV = New Dictionary(Of Integer, Double)
            For Each rowContabFV As DataRow In dtContabFV.Rows
                Dim mes = rowContabFV.Try("Mes", 0)
                ' Each launch total goes through Arredonda with 4 places before it is added, and
                ' the running sum goes through it again.
                Dim valor = UtilService.Arredonda(rowContabFV.Try("TotalDebito", 0.0), 4)
                If Not DicoFV.ContainsKey(mes) Then
                    DicoFV.Add(mes, valor)
                Else
                    DicoFV(mes) = UtilService.Arredonda(DicoFV(mes) + valor, 4)
                End If
            Next

            Dim lstFVPoc = GetLstIsFolhasVencimentosLancamentosPOC(IDEscola, DataInicio, DataFim)
            ' -1 is added so BuildIN never receives an empty list.
            If lstFVPoc.Count = 0 Then lstFVPoc.Add(-1)

            '------------------------------------------------------------------
            ' Somatório valores lançamento
            '------------------------------------------------------------------
            SQL = "SELECT " & TableResult & ".NumeroLancamento, SUM(" & TableResult & ".ValorDebito - " & TableResult & ".ValorCredito) AS TotalDebito, " & PessoalDb & ".dbo.FolhasVencimentos.mes "
            ' Unlike the first query, this total is debit minus credit and covers only launches
            ' whose type code is OrigemLancamento.ANALIVENC.NomeReduzido, excluding accounts
            ' starting with 90.
            SQL &= "FROM " & TableResult & " "
            SQL &= "INNER JOIN " & PessoalDb & ".dbo.FolhasVencimentos on " & PessoalDb & ".dbo.FolhasVencimentos.PK_FolhasVencimentos=" & TableResult & ".FK_FolhaVencimentos "
            SQL &= "WHERE " & TableResult & ".FK_Escola = @IDEscola AND " & TableResult & ".FK_FolhaVencimentos <>0 "
            SQL &= "AND " & UtilService.SQLIsBetween(TableResult & ".DataLancamento", DataInicio, DataFim) & " "
            SQL &= "AND " & TableResult & ".AnulacaoDePK_LancamentoPOC IS NULL AND " & TableResult & ".CodigoTipoLancamento = '" & OrigemLancamento.ANALIVENC.NomeReduzido & "' "
            SQL &= "AND LEFT(" & TableResult & ".ContaPOC,2)<>'90' "
            SQL &= "GROUP BY " & TableResult & ".NumeroLancamento, " & PessoalDb & ".dbo.FolhasVencimentos.mes "
            SQL &= "ORDER BY " & PessoalDb & ".dbo.FolhasVencimentos.mes "

            Dim dtContabFVLancs = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            ' Remove Valores que refenciam uma anulação...
            Call UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtContabFVLancs, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaVencimento, "", "")

            ' DicoLancs maps each month to these net totals and is accumulated the same way as
            ' DicoFV.
            Dim DicoLancs = New Dictionary(Of Integer, Double)
            For Each rowContabLancs As DataRow In dtContabFVLancs.Rows
                Dim mes = rowContabLancs.Try("Mes", 0)
                Dim valor = UtilService.Arredonda(rowContabLancs.Try("TotalDebito", 0.0), 4)
                If Not DicoLancs.ContainsKey(mes) Then
                    DicoLancs.Add(mes, valor)
                Else
                    DicoLancs(mes) = UtilService.Arredonda(DicoLancs(mes) + valor, 4)
                End If
            Next


            '------------------------------------------------------------------
            ' comparação de valores
            '------------------------------------------------------------------
            SQL = DALContab.DB.Select(D_POCECargaHorariaPessoal.Columns.Ano, D_POCECargaHorariaPessoal.Columns.Mes, "SUM(" & D_POCECargaHorariaVencimentos.Columns.CustoTipologia & ") AS TotalCusto").
                From(D_POCECargaHorariaPessoal.Schema).
                InnerJoin(D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn, D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn).
                InnerJoin(D_POCECargaHorariaVencimentos.FK_CargaHorariaPessoalValoresColumn, D_POCECargaHorariaPessoalValores.PK_CargaHorariaPessoalValoresColumn).
                BuildSqlStatement()
            ' The SubSonic builder produces the SELECT with its joins; the WHERE, GROUP BY and
            ' ORDER BY are appended as text, limiting the sum of CustoTipologia per year and month
            ' to the sheet keys in lstFVPoc.
            SQL &= "WHERE " & D_POCECargaHorariaVencimentos.Columns.FkFolhasVenc & " IN " & UtilService.BuildIN(lstFVPoc, "") & " "
            SQL &= "GROUP BY " & D_POCECargaHorariaPessoal.AnoColumn.QualifiedName & "," & D_POCECargaHorariaPessoal.MesColumn.QualifiedName & " "
            SQL &= "ORDER BY " & D_POCECargaHorariaPessoal.MesColumn.QualifiedName

            Dim dtPOC = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)

            ' DicoValoresPOC records which months have analytic totals; only its keys are read
            ' later.
            Dim DicoValoresPOC = New Dictionary(Of Integer, Tuple(Of Integer, Integer))
            For Each rowPOC As DataRow In dtPOC.Rows
                Dim Mes = rowPOC.Try(D_POCECargaHorariaPessoal.Columns.Mes, 0)
                Dim Ano = rowPOC.Try(D_POCECargaHorariaPessoal.Columns.Ano, 0)
                ' If the same month appears under two years, the pair from the first row is kept.
                If Not DicoValoresPOC.ContainsKey(Mes) Then DicoValoresPOC.Add(Mes, New Tuple(Of Integer, Integer)(Mes, Ano))

                ' A seguinte comparação para qualquer valor é feita para o módulo de possibilitar a comparação...
                Dim ValorMesPOC = Math.Abs(UtilService.Arredonda(rowPOC.Try("TotalCusto", 0.0), 4))
                ' A month that has analytic cost but no sheet-linked launches is reported with its
                ' analytic total.
                If Not DicoFV.ContainsKey(Mes) Then
                    Dim NomeMes = UtilService.NomeDoMes(Mes)
                    ret.Add(New DTOValidadorDadosGerais(0, "Ano: " & Ano & ", " & NomeMes, "Total do mês " & ValorMesPOC.ToString("0.00") & ", não está presente nas folhas de vencimento"))
                Else
                    Dim ValorMesFv As Double = DicoFV(Mes)

                    ' The comparison is exact; for month 3 with DicoFV 150 and an analytic total
                    ' of 149.99, an entry showing both values to four decimals is added.
                    If ValorMesFv <> ValorMesPOC Then
                        Dim NomeMes = UtilService.NomeDoMes(Mes)
                        ret.Add(New DTOValidadorDadosGerais(0, "Ano: " & Ano & ", " & NomeMes, "Valor nas folhas de " & ValorMesFv.ToString("0.0000") & " e na analítica com " & ValorMesPOC.ToString("0.0000")))
                    End If
                End If
            Next
            ' Any mismatch in the first phase ends the check, so the ANALIVENC comparison runs
            ' only when the analytic and launch totals agree.
            If ret.Count > 0 Then Return ret

            ' In the second phase, each month with ANALIVENC launches must have an analytic total
            ' and must match DicoFV.
            For Each Mes As Integer In DicoLancs.Keys
                Dim NomeMes = UtilService.NomeDoMes(Mes)
                If Not DicoValoresPOC.ContainsKey(Mes) Then
                    ret.Add(New DTOValidadorDadosGerais(0, "Ano: " & AnoEconomico & ", " & NomeMes, "A analitica dos vencimentos não está gravada ou os valores não correspondem aos lançamentos no mês " & NomeMes))
                    Continue For
                End If

                ' The net ANALIVENC total is compared as an absolute value with DicoFV, and the
                ' message shows both values to two decimals.
                Dim ValorMesPOC = Math.Abs(UtilService.Arredonda(DicoLancs(Mes), 4))
                ' A seguinte comparação para qualquer valor é feita para o módulo de possibilitar a comparação...
                If Not DicoFV.ContainsKey(Mes) Then
                    ret.Add(New DTOValidadorDadosGerais(0, "Ano: " & AnoEconomico & ", " & NomeMes, "Total do mês " & ValorMesPOC.ToString("0.00") & ", não está presente nas folhas de vencimento"))
                Else
                    Dim ValorMesFv As Double = DicoFV(Mes)

                    If ValorMesFv <> ValorMesPOC Then
                        ret.Add(New DTOValidadorDadosGerais(0, "Ano: " & AnoEconomico & ", " & NomeMes, "Valor nas folhas de " & ValorMesFv.ToString("0.00") & " e na analítica com " & ValorMesPOC.ToString("0.00")))
                    End If
                End If
            Next

            Return ret
        End Function

        ''' <summary>
        ''' Verifica se os valores na POC e nas folhas de Vencimento estão de acordo
        ''' </summary>
        ''' <returns>Lista de DTOValidadorDadosGerais</returns>
        Private Function Check_DiferencasValoresFolhasVencimentoPoc(IDEscola As Integer, Ano As Integer) As List(Of DTOValidadorDadosGerais)
            ' Compares each FOLHASV launch line on an account starting with 64 with the summed
            ' sheet rubric values for its economic classification, and reports the lines that
            ' differ.
            Dim ret As New List(Of DTOValidadorDadosGerais)

            Dim TableNameLancamentosPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            ' _NomeTabelaPCampos is the prefix placed before each column name of the year's launch
            ' table.
            Dim SQL As String = "SELECT " & TableNameLancamentosPOC._NomeTabelaPCampos & "PK_LancamentoPOC, " & TableNameLancamentosPOC._NomeTabelaPCampos & "DescricaoLancamento, " & TableNameLancamentosPOC._NomeTabelaPCampos & "ContaPOC, " & TableNameLancamentosPOC._NomeTabelaPCampos & "ValorDebito, " & TableNameLancamentosPOC._NomeTabelaPCampos & "FK_FolhaVencimentos, " & TableNameLancamentosPOC._NomeTabelaPCampos & "NumeroLancamento "
            SQL &= "FROM " & TableNameLancamentosPOC._NomeTabela & " "
            SQL &= "WHERE (" & TableNameLancamentosPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (LEFT(" & TableNameLancamentosPOC._NomeTabelaPCampos & "ContaPOC, 2) = '64') AND (" & TableNameLancamentosPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TableNameLancamentosPOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASV') "
            SQL &= "and (" & TableNameLancamentosPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            SQL &= "ORDER BY " & TableNameLancamentosPOC._NomeTabelaPCampos & "FK_FolhaVencimentos "
            Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano), MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            ' Launches removed by RemovePksAnulacoesFromDataTable as FOLHASV annulments are not
            ' compared.
            Call UtilsSNCService.RemovePksAnulacoesFromDataTable(dt, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "FOLHASV", "")
            If dt.Rows.Count = 0 Then Return ret

            ' Each rubric total is the sum of the seven Activ value columns, grouped per sheet,
            ' classification, month and funding source for the year and school.
            SQL = "SELECT SUM(FolhasVencimentosDescricaoRubricas.Activ190Valor + FolhasVencimentosDescricaoRubricas.Activ191Valor + FolhasVencimentosDescricaoRubricas.Activ192Valor + FolhasVencimentosDescricaoRubricas.Activ197Valor "
            SQL &= "+ FolhasVencimentosDescricaoRubricas.Activ198Valor + FolhasVencimentosDescricaoRubricas.Activ199Valor + FolhasVencimentosDescricaoRubricas.Activ957Valor) AS "
            ' Spaces are stripped from the classification so it can match the code taken from
            ' ContaPOC.
            SQL &= "Total, REPLACE(TabelaRubricas.ClassificacaoEconomica, ' ', '') AS ClassificacaoEconomica, FolhasVencimentosDescricao.FK_FolhaVencimentos, FolhasVencimentos.Mes, FolhasVencimentos.FonteFinanciamento "
            SQL &= "FROM FolhasVencimentos INNER JOIN "
            SQL &= "FolhasVencimentosDescricao ON FolhasVencimentos.PK_FolhasVencimentos = FolhasVencimentosDescricao.FK_FolhaVencimentos INNER JOIN "
            SQL &= "FolhasVencimentosDescricaoRubricas ON "
            SQL &= "FolhasVencimentosDescricao.PK_FolhasVencimentosDescricao = FolhasVencimentosDescricaoRubricas.FK_FolhaVencimentosDescricao INNER JOIN "
            SQL &= "TabelaRubricas ON FolhasVencimentosDescricaoRubricas.FK_Rubrica = TabelaRubricas.Pk_TabelaRubrica "
            SQL &= "WHERE (FolhasVencimentos.Ano = @Ano) AND (FolhasVencimentos." & FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) "
            SQL &= "GROUP BY FolhasVencimentosDescricao.FK_FolhaVencimentos, TabelaRubricas.ClassificacaoEconomica, FolhasVencimentos.Mes, FolhasVencimentos.FonteFinanciamento "
            Dim dtFolhas As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Pessoal, SQL, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano), MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))

            ' Caches, for each launch's sheet key, the keys of the sheets it is compared with, so
            ' each sheet record is loaded only once.
            Dim DicValoresFolhasAno = New Dictionary(Of Integer, List(Of Integer))
            For Each rowPoc As DataRow In dt.Rows
                Dim FKFV = rowPoc.Try("FK_FolhaVencimentos", 0)
                Dim ContaPoc = rowPoc.Try("ContaPOC", "")
                ' The launch debit goes through Arredonda with 2 places, the same treatment the
                ' sheet total receives before the comparison.
                Dim ValorDebitoPOC = UtilService.Arredonda(rowPoc.Try("ValorDebito", 0.0), 2)

                ' The classification is the third '_' part of the text after the first '#': for
                ' 'A#P0_P1_C1' it is 'C1'.
                Dim ContaPocSplited = Split(ContaPoc, "#")
                ' Accounts with no '#' are skipped without being reported.
                If UBound(ContaPocSplited) < 1 Then Continue For

                Dim ClassifEconomima = Split(ContaPocSplited(1), "_")
                ' Fewer than three '_' parts also skips the line without a report.
                If UBound(ClassifEconomima) < 2 Then Continue For

                Dim ValorTotal As Double = 0.0
                Dim MesDaFolha As Integer = 0


                ' Tenta evitar acessos adicionais à DB
                If Not DicValoresFolhasAno.ContainsKey(FKFV) Then
                    ' -99 is the placeholder list used when the sheet cannot be grouped, which
                    ' keeps the IN list non-empty.
                    Dim lstFolhasToUse = New List(Of Integer) From {-99}
                    Dim master As New FolhasVencimento(FKFV)
                    ' Grouping requires the loaded sheet record to exist and to have a month.
                    If Not master.IsNew AndAlso master.MesHasValue Then
                        ' Sheets with the same funding source in the month and its 2- and
                        ' 3-prefixed forms count together; for month 4 these are months 4, 24 and
                        ' 34.
                        Dim rows() As DataRow = dtFolhas.Select("FonteFinanciamento = " & master.FonteFinanciamento & " AND Mes IN (" & master.Mes & ", 2" & master.Mes & ", 3" & master.Mes & ")")
                        If rows.Count > 0 Then
                            lstFolhasToUse = rows.Distinct("FK_FolhaVencimentos").ToList
                        End If
                    End If

                    DicValoresFolhasAno.Add(FKFV, lstFolhasToUse)
                End If

                ' Only rows of the grouped sheets with the same classification are summed, so one
                ' launch line is compared with that classification across the whole group.
                Dim rowsResult As DataRow() = dtFolhas.Select("FK_FolhaVencimentos IN " & UtilService.BuildIN(DicValoresFolhasAno(FKFV), "") & " AND ClassificacaoEconomica = '" & ClassifEconomima(2) & "'")
                For Each row As DataRow In rowsResult
                    ' The month shown in the entry comes from the first matching row.
                    If MesDaFolha = 0 Then MesDaFolha = row.Try("Mes", 0)
                    ValorTotal += row.Try("Total", 0.0)
                Next


                ' The values, each taken to 2 places, are compared exactly; a line with debit 120
                ' against a sheet total of 119.5 is reported.
                If ValorDebitoPOC <> UtilService.Arredonda(ValorTotal, 2) Then
                    ' With no matching rows, the month is read from the sheet record if it exists
                    ' and has one; otherwise month 0 is passed to NomeDoMes.
                    If MesDaFolha = 0 AndAlso FKFV <> 0 Then
                        Dim master As New FolhasVencimento(FKFV)
                        If Not master.IsNew AndAlso master.MesHasValue Then MesDaFolha = master.Mes
                    End If

                    ' The entry carries the sheet key, launch number, month name, classification
                    ' and both values.
                    ret.Add(New DTOValidadorDadosGerais(FKFV, "Lanç. Nº " & rowPoc.Try("NumeroLancamento", 0) & " - " & UtilService.NomeDoMes(MesDaFolha),
                                                        "Classif: " & ClassifEconomima(2) & " » " &
                                                        "(Valor POC: " & ValorDebitoPOC & ") " &
                                                        "(Valor FV: " & UtilService.Arredonda(ValorTotal, 2) & ")"))
                End If
            Next

            Return ret
        End Function

#End Region

#End Region
    End Class

End Namespace
