' Builds the DataTables behind several printed accounting maps, and each public function runs
' independently of the others. One splits paid documents of a folio column into pages of
' five-column grids. One lists the account's responsible persons with title and address. One
' breaks payroll sheets down by rubric with their deductions and net value, one lays out
' own-revenue registers in seven columns, and one lists a month's cheque debits from the safe
' book. Data comes either from SubSonic-built queries with appended WHERE/ORDER BY text run
' through SQL.Q against a named provider, or from other service classes. It is copied into new
' tables whose column names and order are what the report layouts read. Rows are added by
' position, so every Rows.Add must keep the order of the Columns.Add calls above it.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports InovarServices.DALDTOs

Namespace DAL
    Partial Public Class ImpressoesService

        ''' <summary>
        ''' Collects document numbers and VAT-inclusive totals of charges paid between the two dates
        ''' whose folio description equals Coluna, and optionally adds the ASE charges for "Coluna
        ''' 6". It then cuts them into pages of 200 and lays each page out as rows of five
        ''' document/value pairs, returning one table per page, or an empty list when nothing
        ''' matches.
        ''' </summary>
        Public Function ImprimirMapaC037_Coluna67(IDEscola As Integer, Coluna As String, DataInicio As Date, DataFim As Date, UsaAse As Boolean) As List(Of DataTable)
            Dim u As New UtilService()
            Dim Lista As New List(Of DataTable)

            ' The folio join is inner, so charges without a folio are dropped; the safe-sheet join
            ' is outer, so a charge without a safe sheet comes back with a null NumeroDocumento
            ' and is later excluded by the "NumeroDocumento > 0" filter.
            Dim query = DALContab.DB.Select(M_FolhaCofre.Columns.NumeroDocumento, M_Encargo.Columns.ValorTotalComIva).From(M_Encargo.Schema).InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).LeftOuterJoin(M_FolhaCofre.PK_FolhaCofreColumn, M_Encargo.FK_FolhaCofreColumn).BuildSqlStatement()
            ' School and column are bound as parameters, while the date range is inserted as text
            ' produced by SQLIsBetween from the date parts only.
            query &= "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_Folio.DescricaoColumn.QualifiedName & " = @Coluna) AND (" & u.SQLIsBetween(M_Encargo.Columns.DataPagamento, DataInicio.Date, DataFim.Date) & ") "
            query &= "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento

            ' dt's two columns are NumeroDocumento and ValorTotalComIva in that order; the ASE
            ' merge below relies on this to add rows by position.
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlParameter() {SQL.Parameter(Of String)("Coluna", Coluna)})

            ' ASE charges from the separate InovarAse database are merged only when the flag is
            ' set and Coluna is exactly "Coluna 6" (case-sensitive comparison).
            If UsaAse AndAlso Coluna = "Coluna 6" Then
                ' NumDoc is aliased as NumeroDocumento so the ASE rows can be read by the same
                ' column names as the main query.
                query = "SELECT " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.NumDoc & " AS NumeroDocumento, " & InovarDal.DALSASE.Encargo.Columns.ValorTotalComIva & " "
                query &= "FROM " & InovarDal.DALSASE.Tables.Encargo & " LEFT OUTER JOIN " & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " ON " & InovarDal.DALSASE.FolhaCofreMovimento.Pk_FolhaCofreMovimentoColumn.QualifiedName & " = " & InovarDal.DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName & " "
                ' Here any charge with a non-zero Coluna 6 rubric counts, instead of matching on a
                ' folio description.
                query &= "WHERE (" & InovarDal.DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & InovarDal.DALSASE.Encargo.Fk_RubricaColuna6Column.QualifiedName & " <> 0 ) AND (" & u.SQLIsBetween(InovarDal.DALSASE.Encargo.Columns.DataPagamento, DataInicio.Date, DataFim.Date) & ") "
                query &= "ORDER BY " & InovarDal.DALSASE.FolhaCofreMovimento.Columns.NumDoc

                Dim dtAse As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, query, SQL.Parameter(Of Integer)("IDEscola", IDEscola))

                For Each dr As DataRow In dtAse.Rows
                    ' An ASE charge whose document number is not positive is still added here but
                    ' is left out of every page by the filter below.
                    dt.Rows.Add(DataRows.Try(dr, "NumeroDocumento", 0), DataRows.Try(Of Double)(dr, "ValorTotalComIva", 0))
                Next
                dt.AcceptChanges()
            End If

            Dim lista_Pag As New Dictionary(Of Integer, DataTable)

            Dim max = 200
            ' The page count comes from all rows, including those the paging filter later skips.
            ' Example: 450 rows give Ceiling(2.25) = 3 pages.
            Dim num_pag As Integer = Math.Ceiling(dt.Rows.Count / max)

            ' With zero rows num_pag stays 0, the paging loop does not run and an empty list is
            ' returned.
            If num_pag = 0 And dt.Rows.Count <> 0 Then
                num_pag = 1
            End If

            ' Rows already placed on an earlier page; each pass over the sorted rows skips them,
            ' which is how page i carries on where page i-1 stopped.
            Dim Lista_UsadosPaginacao As New List(Of DataRow)

            For i As Integer = 1 To num_pag
                Dim j = 1
                Dim dtp As New DataTable()
                Dim disContinue As Boolean = False
                dtp.Columns.Add("NumeroDocumento", GetType(Integer))
                dtp.Columns.Add("ValorTotalComIva", GetType(Double))
                dtp.AcceptChanges()

                ' Sorted again by document number on every page pass; rows with a null or
                ' non-positive number never reach any page.
                For Each dr As DataRow In dt.Select("NumeroDocumento > 0", "NumeroDocumento ASC")
                    If Lista_UsadosPaginacao.Contains(dr) Then
                        Continue For
                    End If

                    ' j counts the rows of the current page starting at 1, so the 200th row is
                    ' taken here, the page is stored and the scan stops. Example: rows 1 to 199 go
                    ' through the lower branch and row 200 closes the page.
                    If j = max Then
                        dtp.Rows.Add(DataRows.Try(dr, "NumeroDocumento", 0), DataRows.Try(Of Double)(dr, "ValorTotalComIva", 0))
                        dtp.AcceptChanges()
                        Lista_UsadosPaginacao.Add(dr)
                        disContinue = True
                        lista_Pag.Add(i, dtp)
                        j = 1
                        Exit For
                    End If

                    dtp.Rows.Add(DataRows.Try(dr, "NumeroDocumento", 0), DataRows.Try(Of Double)(dr, "ValorTotalComIva", 0))
                    dtp.AcceptChanges()
                    Lista_UsadosPaginacao.Add(dr)
                    j += 1
                Next

                ' A page that ran out of rows before reaching 200 is stored here; it can be empty
                ' when filtered-out rows made num_pag larger than the positive-numbered rows need.
                If disContinue = False Then
                    If Not lista_Pag.ContainsKey(i) Then
                        lista_Pag.Add(i, dtp)
                    End If
                End If
            Next

            ' Each stored page becomes one output table, and an empty page yields a table with no
            ' rows.
            For Each pag As Integer In lista_Pag.Keys
                Dim dtpage As New DataTable
                dtpage.Columns.Add("Pagina", GetType(Integer))
                dtpage.Columns.Add("Ordem", GetType(Integer))
                dtpage.Columns.Add("Doc1", GetType(Integer))
                dtpage.Columns.Add("Valor1", GetType(Double))
                dtpage.Columns.Add("Doc2", GetType(Integer))
                dtpage.Columns.Add("Valor2", GetType(Double))
                dtpage.Columns.Add("Doc3", GetType(Integer))
                dtpage.Columns.Add("Valor3", GetType(Double))
                dtpage.Columns.Add("Doc4", GetType(Integer))
                dtpage.Columns.Add("Valor4", GetType(Double))
                dtpage.Columns.Add("Doc5", GetType(Integer))
                dtpage.Columns.Add("Valor5", GetType(Double))
                dtpage.AcceptChanges()

                ' i is the row's position within the page, 1 to 200, and chooses which of the five
                ' vertical bands the row goes into.
                Dim i = 1
                Dim Doc1 As New List(Of String)
                Dim Doc2 As New List(Of String)
                Dim Doc3 As New List(Of String)
                Dim Doc4 As New List(Of String)
                Dim Doc5 As New List(Of String)

                For Each r As DataRow In lista_Pag(pag).Rows
                    ' The value is packed with the number into a "doc#value" string, which is
                    ' split and converted back to Integer and Double when the output rows are
                    ' built.
                    Dim Valor = UtilService.Arredonda(DataRows.Try(Of Double)(r, "ValorTotalComIva", 0), 2)
                    Dim NumDoc = DataRows.Try(r, "NumeroDocumento", 0)

                    ' Positions 1 to 40 fill the first band, 41 to 80 the second, and so on; a
                    ' page holds at most 200 rows, so no position falls outside the cases.
                    Select Case i
                        Case 1 To 40
                            Doc1.Add(NumDoc & "#" & Valor)
                        Case 41 To 80
                            Doc2.Add(NumDoc & "#" & Valor)
                        Case 81 To 120
                            Doc3.Add(NumDoc & "#" & Valor)
                        Case 121 To 160
                            Doc4.Add(NumDoc & "#" & Valor)
                        Case 161 To 200
                            Doc5.Add(NumDoc & "#" & Valor)
                    End Select

                    i += 1
                Next

                ' Output row k holds the k-th entry of every band, so documents read down the
                ' first band and continue in the next. Bands fill in order, so Doc1 is never
                ' shorter than the others and bounds the loop. Example: a 95-row page gives 40
                ' rows, band 3 filled in the first 15, bands 4 and 5 left at 0.
                For pagina As Integer = 0 To Doc1.Count - 1
                    Dim Doc_1 As Integer = 0
                    Dim Valor_1 As Double = 0
                    Dim Doc_2 As Integer = 0
                    Dim Valor_2 As Double = 0
                    Dim Doc_3 As Integer = 0
                    Dim Valor_3 As Double = 0
                    Dim Doc_4 As Integer = 0
                    Dim Valor_4 As Double = 0
                    Dim Doc_5 As Integer = 0
                    Dim Valor_5 As Double = 0

                    Dim Local As String() = Split(Doc1(pagina), "#")
                    Doc_1 = Local(0)
                    Valor_1 = Local(1)

                    ' A shorter band leaves its pair at 0 for the remaining rows.
                    If Doc2.Count > pagina Then
                        Local = Split(Doc2(pagina), "#")
                        Doc_2 = Local(0)
                        Valor_2 = Local(1)
                    End If

                    If Doc3.Count > pagina Then
                        Local = Split(Doc3(pagina), "#")
                        Doc_3 = Local(0)
                        Valor_3 = Local(1)
                    End If

                    If Doc4.Count > pagina Then
                        Local = Split(Doc4(pagina), "#")
                        Doc_4 = Local(0)
                        Valor_4 = Local(1)
                    End If

                    If Doc5.Count > pagina Then
                        Local = Split(Doc5(pagina), "#")
                        Doc_5 = Local(0)
                        Valor_5 = Local(1)
                    End If

                    ' Pagina and Ordem are written as 1 on every row.
                    dtpage.Rows.Add(1, 1, Doc_1, Valor_1, Doc_2, Valor_2, Doc_3, Valor_3, Doc_4, Valor_4, Doc_5, Valor_5)
                    dtpage.AcceptChanges()
                Next

                Lista.Add(dtpage)
            Next

            Return Lista
        End Function

        ''' <summary>
        ''' Returns one row per responsible person of the management account, with a gendered title,
        ''' the name, a two-line postal address and the subscribe flag as "1" or "0".
        ''' </summary>
        Public Function ImprimirMapaC038(IDContaGerencia As Integer) As DataTable
            Dim dt As New DataTable
            Dim CGService As New ContaGerenciaService()

            dt.Columns.Add("Titulo", GetType(String))
            dt.Columns.Add("Nome", GetType(String))
            dt.Columns.Add("Endereco", GetType(String))
            dt.Columns.Add("Subscreve", GetType(String))
            dt.AcceptChanges()

            For Each r As DTOContaGerenciaReponsavel In CGService.GetContagerenciaResponsaveis(IDContaGerencia)
                'Titulo

                Dim titulo = ""
                Dim nomeResp = ""
                Dim enderecoResp = ""
                ' Only an exact "F" gives the feminine article; any other value, including empty,
                ' gives "O".
                If r.Sexo_Responsavel = "F" Then
                    titulo = "A " & r.Nome_Cargo
                Else
                    titulo = "O " & r.Nome_Cargo
                End If

                'Endereco
                nomeResp = r.Nome_Responsavel
                ' Street on the first line, then "CP4-CP3 locality" on the second, joined by
                ' CR/LF.
                enderecoResp = r.Morada_Responsavel & vbCrLf & r.CodigoPostal_CP4 & "-" & r.CodigoPostal_CP3 & " " & r.Codigo_PostalLocalidade

                dt.Rows.Add(titulo, nomeResp, enderecoResp, If(r.Subscreve, "1", "0"))
            Next

            dt.AcceptChanges()

            Return dt
        End Function


        ''' <summary>
        ''' Returns one table per distinct rubric found in payroll sheets paid in the date range
        ''' from the allowed funding sources. Each row is one sheet line with its gross total, its
        ''' deductions grouped by type, their sum and the resulting net. An empty list is returned
        ''' when the query finds nothing.
        ''' </summary>
        Public Function ImprimirMapaC039(IDEscola As Integer, AnoGerencia As Integer, FF As String, DataInicio As String, DataFim As String) As List(Of DataTable)
            Dim Lista As New List(Of DataTable)
            Dim comandSQL As String = ""

            Dim VServ As New VencimentosService

            ' The funding-source list is inserted as literal text into an IN clause; from 2014 on,
            ' the 242 source is added alongside the 111 ones.
            Dim fontes As String = "(" & FFService.GetFF_111(AnoGerencia, "") & ")"
            If AnoGerencia >= 2014 Then
                fontes = "(" & FFService.GetFF_111(AnoGerencia, "") & ", " & VencimentosService.GetFF242(AnoGerencia) & ")"
            End If

            ' Total sums the seven activity value columns of the rubric line and is the gross
            ' amount the net value is computed from.
            comandSQL = InovarDal.DALPESSOAL.DB.Select(FolhasVencimentosDescricao.Columns.NumeroFolha,
                                  "(" & FolhasVencimentosDescricaoRubrica.Columns.Activ190Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ191Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ192Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ197Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ198Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ199Valor & " + " & _
                                  FolhasVencimentosDescricaoRubrica.Columns.Activ957Valor & ") AS Total ",
                                   TabelaRubrica.Columns.Pk_TabelaRubrica,
                                   FolhasVencimentosDescricaoRubrica.DescricaoColumn.QualifiedName & " AS ClassificacaoEconomica ",
                                   TabelaRubrica.Columns.Designacao,
                                   TabelaRubrica.Columns.TipoAbono,
                                   TabelaRubrica.Columns.Retroactivo,
                                   FolhasVencimento.Columns.Ano,
                                   FolhasVencimento.Columns.Mes,
                                   FolhasVencimentosDescricao.Columns.Fk_Vinculo,
                                   FolhasVencimentosDescricao.DescricaoColumn.QualifiedName,
                                   FolhasVencimento.Columns.FolhaVencimentosUnica,
                                   FolhasVencimento.FonteFinanciamentoColumn.QualifiedName).
                                  From(FolhasVencimento.Schema).
                                  InnerJoin(FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn, FolhasVencimento.Pk_FolhasVencimentosColumn).
                                  InnerJoin(FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn, FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn).
                                  InnerJoin(TabelaRubrica.Pk_TabelaRubricaColumn, FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn).BuildSqlStatement()


            ' Dates are bound as strings and converted with SQL Server style 105, so they must
            ' arrive as dd-mm-yyyy; a Nothing date becomes an empty string.
            comandSQL &= "WHERE (" & InovarDal.DALPESSOAL.Tables.FolhasVencimento & "." & FolhasVencimento.Columns.Fk_Escola & " = @IDEscola) AND (" & FolhasVencimento.Columns.FonteFinanciamento & " in " & fontes & ") AND (" & InovarDal.DALPESSOAL.Tables.FolhasVencimentosDescricao & "." & FolhasVencimentosDescricao.Columns.DataPagamento & " BETWEEN CONVERT(datetime, @DataInicio, 105) AND CONVERT(datetime, @DataFim, 105)) "

            ' Rows are ordered by the first six characters of the rubric's economic
            ' classification, then by descending total, and the per-rubric selects below keep this
            ' table order.
            comandSQL &= "ORDER BY LEFT(" & TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName & ", 6), Total DESC"

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, comandSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlParameter() {SQL.Parameter(Of String)("DataInicio", If(DataInicio, "")), SQL.Parameter(Of String)("DataFim", If(DataFim, ""))})

            If dt.Rows.Count = 0 Then
                Return Lista
            End If

            'Agrupar Por Rubrica
            Dim Linhas As List(Of Integer) = Distinct(dt, "Pk_TabelaRubrica").ToList
            ' Keys are "month##source" for month/source pairs where some contract (Fk_Vinculo > 0)
            ' has no rubric line with TipoAbono 1. The stored value is never read; only the key's
            ' presence matters.
            Dim Lista_ClassifRubricas As New Dictionary(Of String, Integer)
            Dim meses = Distinct(dt, "Mes").ToList
            ' Holds sheet numbers, not months. Once a sheet is recorded here, its later lines, in
            ' this rubric or any later one, get no deductions.
            Dim AddMeses As New List(Of Integer)

            For i As Integer = 0 To meses.Count - 1
                If dt.Select("Mes = " & meses(i) & " AND Fk_Vinculo > 0").Length > 0 Then

                    Dim fks = Distinct(dt.Select("Mes = " & meses(i) & " AND Fk_Vinculo > 0"), "FK_Vinculo").ToList
                    For j As Integer = 0 To fks.Count - 1
                        Dim ffs = Distinct(dt.Select("Mes = " & meses(i) & " AND Fk_Vinculo = " & fks(j)), "FonteFinanciamento").ToList
                        For k As Integer = 0 To ffs.Count - 1
                            ' Example: in month 3 with source 111, if contract 5 has only
                            ' TipoAbono 2 lines, "3##111" is added and lines of that month and
                            ' source may carry deductions.
                            If dt.Select("Mes = " & meses(i) & " AND Fk_Vinculo = " & fks(j) & " AND TipoAbono = 1 AND FonteFinanciamento = " & ffs(k)).Length = 0 Then
                                Dim key As String = (meses(i) & "##" & ffs(k))
                                If Not Lista_ClassifRubricas.ContainsKey(key) Then
                                    Lista_ClassifRubricas.Add(key, 0)
                                End If
                            End If
                        Next
                    Next
                End If
            Next

            Dim ClassifEcoP As String = ""
            ' Each distinct rubric gets its own table, filled in the order of Linhas.
            For Contador As Integer = 0 To Linhas.Count - 1
                Dim dt_ret As New DataTable

                dt_ret.Columns.Add("NumFolha", GetType(Integer))
                dt_ret.Columns.Add("ADSE", GetType(Double))
                dt_ret.Columns.Add("IRS", GetType(Double))
                dt_ret.Columns.Add("CGA", GetType(Double))
                dt_ret.Columns.Add("SS", GetType(Double))
                dt_ret.Columns.Add("Sindicatos", GetType(Double))
                dt_ret.Columns.Add("Seguros", GetType(Double))
                dt_ret.Columns.Add("CPME", GetType(Double))
                dt_ret.Columns.Add("CPMF", GetType(Double))
                dt_ret.Columns.Add("TCOM", GetType(Double))
                dt_ret.Columns.Add("ASSP", GetType(Double))
                dt_ret.Columns.Add("REP", GetType(Double))
                dt_ret.Columns.Add("PA", GetType(Double))
                dt_ret.Columns.Add("Total", GetType(Double))
                dt_ret.Columns.Add("Liquido", GetType(Double))
                dt_ret.Columns.Add("Folha", GetType(Double))
                dt_ret.Columns.Add("Rubrica", GetType(String))
                dt_ret.Columns.Add("EscondeDescontos", GetType(Boolean))
                dt_ret.AcceptChanges()

                For Each r As DataRow In dt.Select("Pk_TabelaRubrica = " & Linhas(Contador))
                    Dim ADSE As Double = 0, IRS As Double = 0, CGA As Double = 0, SS As Double = 0, Sindicatos As Double = 0, Seguros As Double = 0, CPME As Double = 0, CPMF As Double = 0, TCom As Double = 0, Assp As Double = 0,
                        Rep As Double = 0, PA As Double = 0, Total As Double = 0, Liquido As Double = 0, LiquidoFolha As Double = 0
                    Dim EscondeDescontos As Boolean = False

                    Dim folha As Integer = DataRows.Try(r, "NumeroFolha", 0)
                    Dim ANO As Integer = DataRows.Try(r, "Ano", 0)
                    Dim Mes As Integer = DataRows.Try(r, "Mes", 0)
                    Dim Vinculo As Integer = DataRows.Try(r, "Fk_Vinculo", 0)
                    Dim descricao As String = DataRows.Try(Of String)(r, "Descricao", "")
                    Dim Unica As Boolean = DataRows.Try(Of Boolean)(r, "FolhaVencimentosUnica", False)

                    Dim TotalVencimentos As Double = UtilService.Arredonda(DataRows.Try(Of Double)(r, "Total", 0), 2)

                    Dim ClassificacaoEconomica As String = DataRows.Try(Of String)(r, "ClassificacaoEconomica", "")
                    Dim Designacao As String = DataRows.Try(Of String)(r, "Designacao", "")
                    Dim TipoAbono As Integer = DataRows.Try(r, "TipoAbono", 0)
                    Dim Retroactivo As Boolean = DataRows.Try(Of Boolean)(r, "Retroactivo", False)
                    ' The FF argument is overwritten by each row's funding source, "0" when
                    ' missing, and that value drives both the deduction lookup and the key below.
                    FF = DataRows.Try(Of String)(r, "FonteFinanciamento", "0")

                    ' Fetched for every row, even when the conditions below leave the deductions
                    ' at zero.
                    Dim tipoDescontos As List(Of DTOGuiaDescontoVencimento) = VServ.GetValoresDescontosFolhaVencimentos(IDEscola, ANO, Mes,
                                                                                                                        FF, Vinculo,
                                                                                                                        descricao,
                                                                                                                        Unica)

                    Dim Key_Class As String = (Mes & "##" & FF)

                    ' Deductions are shown only for lines without a contract (-1), non-retroactive
                    ' TipoAbono 1 lines, or lines whose month and source were marked above. Any
                    ' other line shows zero deductions and a net equal to its gross.
                    If Vinculo = -1 OrElse (TipoAbono = 1 And Not Retroactivo) OrElse Lista_ClassifRubricas.ContainsKey(Key_Class) Then
                        EscondeDescontos = False

                        If AddMeses.Contains(folha) = False Then
                            For Each td In tipoDescontos
                                ' TipoAbono 17 skips every deduction, so such a line shows zeros
                                ' even when it qualifies.
                                If TipoAbono = 17 Then
                                    Continue For
                                End If

                                ' Types 3 and 33 both count as ADSE, and 5 and 555 both as IRS;
                                ' any type not listed, such as 10, falls into PA.
                                Select Case td.Tipo_Desconto
                                    Case 1 : Seguros += td.Valor_Guia
                                    Case 2 : Sindicatos += td.Valor_Guia
                                    Case 3, 33 : ADSE += td.Valor_Guia
                                    Case 4 : CGA += td.Valor_Guia
                                    Case 5, 555 : IRS += td.Valor_Guia
                                    Case 6 : CPME += td.Valor_Guia
                                    Case 7 : CPMF += td.Valor_Guia
                                    Case 8 : Assp += td.Valor_Guia
                                    Case 9 : TCom += td.Valor_Guia
                                    Case 11 : Rep += td.Valor_Guia
                                    Case 12 : SS += td.Valor_Guia
                                    Case Else : PA += td.Valor_Guia
                                End Select
                            Next

                            ' The sheet is recorded only for a TipoAbono 1 line with a contract or
                            ' a line with a marked month and source. A -1 line without a marked
                            ' key is not recorded, so later lines of that sheet add its deductions
                            ' again. A marked TipoAbono 17 line records the sheet without adding
                            ' anything.
                            If (TipoAbono = 1 And Vinculo <> -1) OrElse Lista_ClassifRubricas.ContainsKey(Key_Class) Then
                                AddMeses.Add(folha)
                            End If
                        End If


                    End If

                    LiquidoFolha = TotalVencimentos

                    ' Example: gross 1500.00 with deductions 300.00 and 50.25 gives Total 350.25
                    ' and Liquido 1149.75; deductions of 1600.00 give Liquido 0 rather than a
                    ' negative net.
                    Total = UtilService.Arredonda(ADSE + IRS + CGA + SS + Sindicatos + Seguros + CPME + CPMF + TCom + Assp + Rep + PA, 2)
                    Liquido = UtilService.Arredonda(LiquidoFolha - Total, 2)
                    If Liquido < 0 Then Liquido = 0

                    ' The Folha column holds the gross total, and EscondeDescontos is False on
                    ' every row.
                    dt_ret.Rows.Add(folha,
                                    UtilService.Arredonda(ADSE, 2), UtilService.Arredonda(IRS, 2), UtilService.Arredonda(CGA, 2), UtilService.Arredonda(SS, 2), UtilService.Arredonda(Sindicatos, 2),
                                    UtilService.Arredonda(Seguros, 2), UtilService.Arredonda(CPME, 2), UtilService.Arredonda(CPMF, 2), UtilService.Arredonda(TCom, 2), UtilService.Arredonda(Assp, 2),
                                    UtilService.Arredonda(Rep, 2), UtilService.Arredonda(PA, 2), Total, Liquido, LiquidoFolha, ClassificacaoEconomica & " (" & Designacao & ")",
                                    EscondeDescontos)
                Next

                dt_ret.AcceptChanges()

                Lista.Add(dt_ret)
            Next

            Return Lista
        End Function

        ''' <summary>
        ''' Returns one row per own-revenue register of the management account. Coluna3 is prior
        ''' balance plus debit, Coluna4 is always 0, and the credit value fills both Coluna5 and
        ''' Coluna6.
        ''' </summary>
        Public Function ImprimirMapaC040(PKContaGerencia As Integer) As DataTable
            Dim dt As New DataTable
            Dim CGService As New ContaGerenciaService()

            dt.Columns.Add("Designacao", GetType(String))
            dt.Columns.Add("Coluna1", GetType(Double))
            dt.Columns.Add("Coluna2", GetType(Double))
            dt.Columns.Add("Coluna3", GetType(Double))
            dt.Columns.Add("Coluna4", GetType(Double))
            dt.Columns.Add("Coluna5", GetType(Double))
            dt.Columns.Add("Coluna6", GetType(Double))
            dt.Columns.Add("Coluna7", GetType(Double))
            dt.AcceptChanges()

            For Each v As DTOContGerenciaRegisto In CGService.GetContaGerenciaReceitasProprias(PKContaGerencia, 0, 0, Nothing, Nothing, Nothing)
                'SaldoAnoAnterior + ValorDebito | ValorCredito | SaldoAnoSeguinte
                Dim C3 = UtilService.Arredonda(v.Saldo_AnoAnterior + v.Valor_Debito, 2)
                dt.Rows.Add(v.Descricao_Registo, v.Saldo_AnoAnterior, v.Valor_Debito, C3, 0, v.Valor_Credito, v.Valor_Credito, v.Valor_Saldo)
            Next

            dt.AcceptChanges()

            Return dt
        End Function

        ''' <summary>
        ''' Lists the cheque debits among the safe-book movements of DataFim's month and year; the
        ''' day of DataFim is ignored.
        ''' </summary>
        Public Function ImprimirMapaC041(IDEscola As Integer, DataFim As Date) As DataTable
            Dim Tabela As New DataTable
            Dim RecBancService As New RecBancService()

            Tabela.Columns.Add("Data", GetType(String))
            Tabela.Columns.Add("Descricao", GetType(String))
            Tabela.Columns.Add("CaixaDebito", GetType(Double))

            Tabela.AcceptChanges()

            Dim ListaRecPag As List(Of DTOMovRecBank) = RecBancService.GetListaMovimentosFolhaCofre(DataFim.Month, DataFim.Year, IDEscola, False)

            For Each m As DTOMovRecBank In ListaRecPag
                ' A movement is kept only if its debit is non-zero and its description contains
                ' "Cheque" in any letter case; a Nothing description makes InStr return 0, so that
                ' movement is skipped.
                If (m.Debito = 0 Or InStr(m.Descricao, "Cheque", CompareMethod.Text) = 0) Then
                    Continue For
                End If

                ' Data is a String column, so the movement date is converted to text as it is
                ' added.
                Tabela.Rows.Add(m.Data, m.Descricao, m.Debito)
            Next

            Tabela.AcceptChanges()

            Return Tabela
        End Function


    End Class
End Namespace
