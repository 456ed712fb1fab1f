' Builds the rows of a monthly report for one folio, one row per expense (encargo) whose RDF or
' payment month equals the given month. Encargos come from the Contabilidade database, with
' student or staff names filled in from other databases, and, when UsaAse is set, from the
' InovarAse database as well. Fund requisitions give the balance carried from earlier months and
' the amount requested in the month. Budget values and encargo totals are then summed per economic
' classification and repeated on each row of that classification. The result is sorted on
' Classificacao.
Imports ContabilidadeDAL.DALContab
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ImpressoesServiceNew

    ''' <summary>
    ''' Runs several queries and merges them in memory. DT holds every encargo of the year for the
    ''' folio, DTReqs holds requisitions up to Mes, and DTOrcam holds budget values. The output rows
    ''' are filled from these tables.
    ''' </summary>
    Public Function ImprimeMapaC044b(IDFolio As Integer, Ano As Integer, Mes As Integer, UsaAse As Boolean) As DataTable

        ' Rows are added to this table by position at the end of the method, so the column order
        ' here must match the order of the object array there.
        Dim tb As DataTable = New DataTable
        tb.Columns.Add("SaldoMesAnterior", GetType(Double))
        tb.Columns.Add("RequisitadoMes", GetType(Double))
        tb.Columns.Add("Classificacao", GetType(String))
        tb.Columns.Add("Dia", GetType(Integer))
        tb.Columns.Add("Descricao", GetType(String))
        tb.Columns.Add("RDF", GetType(String))
        tb.Columns.Add("Valor", GetType(Double))
        tb.Columns.Add("DataPagamento", GetType(String))
        tb.Columns.Add("DotacaoCorrigida", GetType(Double))
        tb.Columns.Add("DotacaoComprometida", GetType(Double))
        tb.AcceptChanges()

        Dim ListaCE As List(Of DALDTOs.DTOClassificacaoEconomica) = (New ClassificacaoEconomicaService).GetClassicacaoEconomicas(1, Ano)

        Dim ObjFolio As New D_Folio(IDFolio)

        ' A missing foreign key becomes 0. That 0 is still used as a filter value in the
        ' requisition query, so the query then only matches requisition lines whose key is also 0.
        Dim IDRubrica As Integer = If(ObjFolio.FK_RubricaDaContabilidadeHasValue, ObjFolio.FK_RubricaDaContabilidade, 0)
        Dim FKFF As Integer = If(ObjFolio.FK_FonteFinanciamentoHasValue, ObjFolio.FK_FonteFinanciamento, 0)
        Dim FKAtiv As Integer = If(ObjFolio.FK_AtividadeHasValue, ObjFolio.FK_Atividade, 0)

        Dim strSQL As String = ""

        ' The selected column order fixes the column order of DT. The ASE rows added later rely on
        ' this order, because they are appended positionally.
        strSQL = "SELECT " & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ", " & M_Encargo.DataRDFColumn.QualifiedName & _
              ", MONTH(" & M_Encargo.DataRDFColumn.QualifiedName & ") AS MesRDF, " & M_Encargo.DataPagamentoColumn.QualifiedName & ", "
        strSQL &= "MONTH(" & M_Encargo.DataPagamentoColumn.QualifiedName & ") AS MesPag, " & M_Encargo.ValorTotalComIvaColumn.QualifiedName & _
               ", " & F_Fornecedor.NomeColumn.QualifiedName & ", " & M_Encargo.NumeroRDFColumn.QualifiedName & ", "
        strSQL &= M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & ", " & M_Encargo.FK_AlunoColumn.QualifiedName & _
               ", " & M_Encargo.FK_PessoalColumn.QualifiedName & " "
        strSQL &= "FROM " & Tables.M_Encargo & " INNER JOIN "
        strSQL &= Tables.D_ClassificacaoEconomica & " ON " & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
        strSQL &= " LEFT OUTER JOIN " & Tables.F_Fornecedor & " ON " & M_Encargo.FK_FornecedorColumn.QualifiedName & " = " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " "
        ' Keeps only encargos whose FK_EncargoSASE is null or 0. Encargos that point to an SASE
        ' encargo are left out of this query.
        strSQL &= "WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " = @IDFolio) AND " &
               "(ISNULL(" & M_Encargo.FK_EncargoSASEColumn.QualifiedName & ", 0) = 0) "
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("IDFolio", IDFolio))

        ' Student ids are collected without duplicates and with 0 removed, then resolved in one IN
        ' query against the Ident database. When no ids remain, the query is skipped and
        ' DictAlunos stays unassigned.
        Dim AL As List(Of Integer) = DataTables.Distinct(DT, "FK_Aluno").ToList
        AL.RemoveAll(Function(x) x = 0)
        Dim DictAlunos As Dictionary(Of Integer, String)
        If AL.Count > 0 Then
            strSQL = "SELECT PK_IdentAluno, NOME FROM I_IdentAluno WHERE (PK_IdentAluno IN " & UtilService.BuildIN(AL, "") & ")"
            DictAlunos = DataTables.ToDictionary(Of Integer, String)(SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSQL, SQL.EmptyParam), "PK_IdentAluno", "NOME")

            ' Overwrites the supplier name in the Nome column with the student name. Ids that have
            ' no match keep whatever value the LEFT OUTER JOIN gave.
            Dim DRs() As DataRow = DT.Select("FK_Aluno > 0")
            For Each DR As DataRow In DRs
                Dim FKAluno As Integer = DataRows.Try(DR, "FK_Aluno", 0)
                If DictAlunos.ContainsKey(FKAluno) Then
                    DR("Nome") = DictAlunos(FKAluno)
                End If
            Next

            DT.AcceptChanges()
        End If

        ' Same lookup as for students, but against the Pessoal database. This runs after the
        ' student pass, so a row that has both keys ends up with the staff name.
        Dim Pes As List(Of Integer) = DataTables.Distinct(DT, "FK_Pessoal").ToList
        Pes.RemoveAll(Function(x) x = 0)
        Dim DictPessoal As Dictionary(Of Integer, String)
        If Pes.Count > 0 Then
            strSQL = "SELECT PK_Pessoal, NOME FROM Pessoal WHERE (PK_Pessoal IN " & UtilService.BuildIN(Pes, "") & ")"
            DictPessoal = DataTables.ToDictionary(Of Integer, String)(SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, strSQL, SQL.EmptyParam), "PK_Pessoal", "NOME")

            Dim DRs() As DataRow = DT.Select("FK_Pessoal > 0")
            For Each DR As DataRow In DRs
                Dim FKPessoal As Integer = DataRows.Try(DR, "FK_Pessoal", 0)
                If DictPessoal.ContainsKey(FKPessoal) Then
                    DR("Nome") = DictPessoal(FKPessoal)
                End If
            Next

            DT.AcceptChanges()
        End If

        ' ASE encargos are read from their own database and appended to DT. From that point they
        ' take part in every later total just like the Contabilidade rows.
        If UsaAse Then
            strSQL = "SELECT " & DALSASE.Encargo.ClEconomicaColumn.QualifiedName & ", " & DALSASE.Encargo.DataRDFColumn.QualifiedName & ", " &
                  DALSASE.Encargo.DataPagamentoColumn.QualifiedName & ", " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ", " &
                  DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName & ", "
            strSQL &= DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " "

            strSQL &= "FROM " & DALSASE.Tables.Encargo & " "
            strSQL &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " = @IDFolio) "

            Dim DTASE As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSQL, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("IDFolio", IDFolio))

            ' Supplier names for ASE rows are looked up in the Ident database. The dictionary
            ' starts empty, so rows whose supplier is unknown or 0 get an empty name.
            Dim FKs As List(Of Integer) = DataTables.Distinct(DTASE, "FK_Fornecedor")
            FKs.RemoveAll(Function(x) x = 0)

            Dim FKsFornecedor As New Dictionary(Of Integer, String)
            If FKs.Count > 0 Then
                strSQL = "SELECT PK_Fornecedor, Nome FROM F_Fornecedor WHERE (PK_Fornecedor IN " & UtilService.BuildIN(FKs, "") & ")"
                FKsFornecedor = DataTables.ToDictionary(Of Integer, String)(SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSQL, SQL.EmptyParam), "PK_Fornecedor", "Nome")
            End If
            ' ASE rows carry no computed month columns, so MesRDF and MesPag are derived here.
            ' They stay 0 when the date is null, which matters later because the month filters use
            ' "MesPag <> 0" and "= Mes".
            For Each DRASE As DataRow In DTASE.Rows
                Dim DataRDF As Date? = Nothing
                Dim MesRDF As Integer = 0
                Dim DataPag As Date? = Nothing
                Dim MesPag As Integer = 0

                If Not DRASE("DataRDF") Is DBNull.Value Then
                    DataRDF = DataRows.Try(Of Date)(DRASE, "DataRDF", New Date(1900, 1, 1)).Date
                    MesRDF = CType(DataRDF, Date).Month
                End If
                If Not DRASE("DataPagamento") Is DBNull.Value Then
                    DataPag = DataRows.Try(Of Date)(DRASE, "DataPagamento", New Date(1900, 1, 1)).Date
                    MesPag = CType(DataPag, Date).Month
                End If

                Dim FK As Integer = DataRows.Try(DRASE, "FK_Fornecedor", 0)

                ' The values follow DT's column order: Classificacao, DataRDF, MesRDF,
                ' DataPagamento, MesPag, value, name, NumeroRDF, classification key, and 0 for
                ' both FK_Aluno and FK_Pessoal.
                DT.Rows.Add(New Object() {DataRows.Try(Of String)(DRASE, "ClEconomica", ""),
                            DataRDF,
                            MesRDF,
                            DataPag,
                            MesPag,
                            DataRows.Try(Of Double)(DRASE, "ValorTotalComIva", 0),
                            If(FKsFornecedor.ContainsKey(FK), FKsFornecedor(FK), ""),
                            DataRows.Try(DRASE, "NumeroRDF", 0),
                            DataRows.Try(DRASE, "Fk_ClEconomica", 0),
                            0,
                            0
                            })

            Next
            DT.AcceptChanges()
        End If

        ' Sums requisition line values per payment date for the year, up to and including month
        ' Mes. The sums are limited to the folio's funding source and activity.
        strSQL = "SELECT MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") AS MesPag, SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
        strSQL &= "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN "
        strSQL &= Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " "
        strSQL &= "WHERE (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @Ano) AND "
        ' Before 2023 the folio's rubrica is also a filter. It is concatenated as an integer
        ' literal rather than passed as a parameter.
        If Ano < 2023 Then
            strSQL &= " (" & M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = " & IDRubrica & ") AND "
        End If
        strSQL &= "(" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFF) AND " &
               "(" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @FKAtiv) AND "
        strSQL &= "(YEAR(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") = @Ano) AND " &
               "(MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= @Mes) "
        ' Grouping is by the full payment date, not by the month. A month can therefore have
        ' several DTReqs rows, which is why every month total below is a summed loop.
        strSQL &= "GROUP BY " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " "

        Dim DTReqs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                                        SQL.Parameter(Of Integer)("Ano", Ano),
                                        SQL.Parameter(Of Integer)("FKFF", FKFF), SQL.Parameter(Of Integer)("FKAtiv", FKAtiv),
                                        SQL.Parameter(Of Integer)("Mes", Mes))

        Dim SaldoMesAnt As Double
        Dim ValReqMesAnt As Double
        Dim TotalEncSSL As Double = 0
        ' For Mes = 1 this block is skipped, and SaldoMesAnt keeps its default of 0.
        If Mes > 1 Then
            Dim DRs() As DataRow = DTReqs.Select("MesPag <> 0 AND MesPag < " & Mes)
            For Each DR As DataRow In DRs
                ValReqMesAnt += DataRows.Try(Of Double)(DR, "Total", 0)
            Next

            ' Encargos count here only when they were paid in an earlier month. Rows that are
            ' unpaid, or ASE rows with MesPag 0, are excluded.
            DRs = DT.Select("MesPag <> 0 AND MesPag < " & Mes)
            For Each DR As DataRow In DRs
                TotalEncSSL += DataRows.Try(Of Double)(DR, "ValorTotalComIva", 0)
            Next

            ' Example: with Mes = 3, requisitions of 1000 and 250 in months 1–2 and encargos of
            ' 800.456 paid in those months give Arredonda(449.544, 2). This is presumably 449.54,
            ' assuming Arredonda rounds to the given number of decimal places.
            SaldoMesAnt = UtilService.Arredonda(ValReqMesAnt - TotalEncSSL, 2)
        End If

        ' Requisitions paid in the report month itself. This value is rounded and repeated on
        ' every output row.
        Dim ReqMes As Double = 0
        Dim DRsReqMes() As DataRow = DTReqs.Select("MesPag = " & Mes)
        For Each DR As DataRow In DRsReqMes
            ReqMes += DataRows.Try(Of Double)(DR, "Total", 0)
        Next

        strSQL = "SELECT " & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ", " & E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName & ", " &
                          E_OrcamentoValores.ValorColumn.QualifiedName & " "
        strSQL &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
        strSQL &= Tables.E_OrcamentoValores & " ON " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " = " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " "
        strSQL &= "WHERE (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & E_Orcamento.Fk_FolioColumn.QualifiedName & " = @IDFolio) "

        Dim DTOrcam As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of Integer)("IDFolio", IDFolio))

        ' Each distinct non-zero classification key gets one pass of the loop below. Encargos
        ' whose key is 0 never reach the output.
        Dim CEs As List(Of Integer) = DataTables.Distinct(DT, "FK_ClassificacaoEconomica")
        CEs.RemoveAll(Function(x) x = 0)

        Dim ValReqsCES As Double
        Dim ValEncsCES As Double = 0
        Dim DRsEnc() As DataRow
        Dim DRsOrcam() As DataRow
        ' ValReqsCES ends up holding the year's encargo total for this classification, whatever
        ' the month. ValEncsCES holds its budget total.
        For Each CE As Integer In CEs
            ValReqsCES = 0
            ValEncsCES = 0

            DRsEnc = DT.Select("FK_ClassificacaoEconomica = " & CE)
            For Each DR As DataRow In DRsEnc
                ValReqsCES += DataRows.Try(Of Double)(DR, "ValorTotalComIva", 0)
            Next

            DRsOrcam = DTOrcam.Select("FK_ClassificacaoEconomica = " & CE)
            For Each DR As DataRow In DRsOrcam
                ValEncsCES += DataRows.Try(Of Double)(DR, "Valor", 0)
            Next

            ' A row is listed when either its RDF month or its payment month equals Mes. For
            ' example, an RDF in March that is paid in April appears in both the March report and
            ' the April report.
            Dim DRsEncs() As DataRow = DT.Select("FK_ClassificacaoEconomica = " & CE & " AND (MesRDF = " & Mes & " OR MesPag = " & Mes & ")")
            For Each DR As DataRow In DRsEncs
                ' A missing DataRDF falls back to 1 January 1900, so Dia becomes 1.
                Dim DiaRDF As Integer = DataRows.Try(Of Date)(DR, "DataRDF", New Date(1900, 1, 1)).Day

                Dim DataPag As String = ""
                If Not DR("DataPagamento") Is DBNull.Value Then
                    Dim DatePag As Date = DataRows.Try(Of Date)(DR, "DataPagamento", New Date(1900, 1, 1)).Date
                    ' The payment date is shown only when it is not after the report month. For
                    ' example, with Mes = 3 and payment on 10 April, the row keeps an empty
                    ' DataPagamento.
                    If DatePag.Month <= Mes Then
                        DataPag = DatePag.ToShortDateString
                    End If
                End If

                Dim Bloco As String = ""
                Dim ObjCE As DALDTOs.DTOClassificacaoEconomica = ListaCE.FirstOrDefault(Function(o) o.PK_ClassificacaoEconomica = CE)
                If Not ObjCE Is Nothing Then
                    Bloco = ObjCE.Classif_Bloco
                End If

                Dim ClEcoDoDia As String = ""
                ' From 2023 the label comes from ListaCE's dotted format. Earlier years, or
                ' classifications missing from ListaCE, use the joined Classificacao text. Both
                ' forms append " (Bloco x)" when a block is set.
                If Ano >= 2023 AndAlso ObjCE IsNot Nothing Then
                    ClEcoDoDia = ObjCE.ToDotFormat_C1C2C3ALSA() & If(Bloco <> "", " (Bloco " & Bloco & ")", "")
                Else
                    ClEcoDoDia = DataRows.Try(Of String)(DR, "Classificacao", "") & If(Bloco <> "", " (Bloco " & Bloco & ")", "")
                End If

                ' The budget total ValEncsCES goes into DotacaoCorrigida, and the encargo total
                ' ValReqsCES goes into DotacaoComprometida, following tb's column order.
                tb.Rows.Add(New Object() {SaldoMesAnt, UtilService.Arredonda(ReqMes, 2), ClEcoDoDia,
                                          DiaRDF, DataRows.Try(Of String)(DR, "Nome", ""), DataRows.Try(Of String)(DR, "NumeroRDF", ""),
                                          DataRows.Try(Of Double)(DR, "ValorTotalComIva", 0), DataPag, UtilService.Arredonda(ValEncsCES, 2), UtilService.Arredonda(ValReqsCES, 2)})
            Next

            tb.AcceptChanges()
        Next

        ' Returns a new sorted table. Rows of the same classification keep no guaranteed order
        ' from this code.
        Return DataTables.Sort(tb, "Classificacao", True).ToTable
    End Function

End Class
End Namespace
