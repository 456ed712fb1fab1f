' Builds the rows of the C044 monthly map for a given year and month as a DataTable. Expenses of
' the year come from the accounting database, and a student or staff name from other databases
' replaces the supplier name where one is linked. When UsaAse is set, expenses from a second
' database are appended in the same column layout. Fund request payments give the balance carried
' from earlier months and the amount requested in the month, and budget values give each
' classification's corrected allocation. An output row is produced for each expense whose RDF
' month or payment month equals Mes.
Imports System.Data.Entity
Imports System.Linq.Expressions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Primitives
Imports MilaLia.Core.SQL
Imports InovarDal
Imports InovarDal.DALRepository
Imports RestSharp

Namespace DAL
    Partial Public Class ImpressoesServiceNew

        ''' <summary>
        ''' Devolve os valores da ExecoesdoMapa C044
        ''' </summary>
        Function ImprimeMapaC044b(Ano As Integer, Mes As Integer, UsaAse As Boolean) As DataTable

            ' Output schema; the value arrays passed to Dt.Rows.Add further down are positional,
            ' so they must follow this exact column order.
            Dim Dt As New DataTable
            Dt.Columns.Add("SaldoMesAnterior", GetType(Double))
            Dt.Columns.Add("RequisitadoMes", GetType(Double))
            Dt.Columns.Add("Classificacao", GetType(String))
            Dt.Columns.Add("Dia", GetType(Integer))
            Dt.Columns.Add("Descricao", GetType(String))
            Dt.Columns.Add("RDF", GetType(String))
            Dt.Columns.Add("Valor", GetType(Double))
            Dt.Columns.Add("DataPagamento", GetType(String))
            Dt.Columns.Add("DotacaoCorrigida", GetType(Double))
            Dt.Columns.Add("DotacaoComprometida", GetType(Double))
            Dt.AcceptChanges()

            ' Loaded once and used only to turn a classification id into its printable label; the
            ' id column of the expense rows is what links to it.
            Dim ListaCE As List(Of DTOClassificacaoEconomica) = (New ClassificacaoEconomicaService).GetClassicacaoEconomicas(1, Ano)

            Dim SqlTexto As String = "SELECT " & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ", " &
                 M_Encargo.DataRDFColumn.QualifiedName & ", " &
                 "MONTH(" & M_Encargo.DataRDFColumn.QualifiedName & ") AS MesRDF, " &
                 M_Encargo.DataPagamentoColumn.QualifiedName & ", " &
                 "MONTH(" & M_Encargo.DataPagamentoColumn.QualifiedName & ") AS MesPag, " &
                 M_Encargo.ValorTotalComIvaColumn.QualifiedName & ", " &
                 F_Fornecedor.NomeColumn.QualifiedName & ", " &
                 M_Encargo.NumeroRDFColumn.QualifiedName & ", " &
                 M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & ", " &
                 M_Encargo.FK_AlunoColumn.QualifiedName & ", " &
                 M_Encargo.FK_PessoalColumn.QualifiedName & " " &
                 "FROM " & Tables.M_Encargo & " INNER JOIN "
            ' The inner join drops any expense whose classification id has no matching
            ' classification row.
            SqlTexto = SqlTexto & Tables.D_ClassificacaoEconomica & " ON " & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
            ' The outer join keeps expenses with no supplier, leaving their Nome empty until a
            ' student or staff name may fill it below.
            SqlTexto = SqlTexto & " LEFT OUTER JOIN " & Tables.F_Fornecedor & " ON " & M_Encargo.FK_FornecedorColumn.QualifiedName & " = " & F_Fornecedor.PK_FornecedorColumn.QualifiedName & " "
            ' ISNULL maps a missing SASE link to 0, so only expenses not tied to an SASE expense
            ' are read.
            SqlTexto = SqlTexto & "WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (ISNULL(" & M_Encargo.FK_EncargoSASEColumn.QualifiedName & ", 0) = 0) "
            ' The column order of this SELECT is the layout that the rows appended from the second
            ' database must copy.
            Dim TabelaEncargos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTexto, SQL.Parameter("Ano", Ano))

            Dim ListaAlunos As List(Of Integer) = TabelaEncargos.Distinct("FK_Aluno").ToList
            ' Zero means no student is linked, so it is dropped, and the name lookup runs only
            ' when at least one id remains.
            ListaAlunos.RemoveAll(Function(x) x = 0)
            If ListaAlunos.Count > 0 Then
                ' The ids come from integer key columns and are written into the IN list directly
                ' instead of as parameters.
                SqlTexto = "SELECT PK_IdentAluno, NOME FROM I_IdentAluno WHERE (PK_IdentAluno IN " & UtilService.BuildIN(ListaAlunos, "") & ")"
                Dim TabelaNomesAlunos As Dictionary(Of Integer, String) = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, SqlTexto, SQL.EmptyParam).ToDictionary(Of Integer, String)("PK_IdentAluno", "NOME")
                For Each Linha As DataRow In TabelaEncargos.Select("FK_Aluno > 0")
                    Dim PKAluno As Integer = Linha.Try("FK_Aluno", 0)
                    If TabelaNomesAlunos.ContainsKey(PKAluno) Then
                        ' The student name overwrites the supplier name, so the Descricao column
                        ' later shows the student for these expenses.
                        Linha("Nome") = TabelaNomesAlunos(PKAluno)
                    End If
                Next
                TabelaEncargos.AcceptChanges()
            End If

            Dim ListaPessoal As List(Of Integer) = TabelaEncargos.Distinct("FK_Pessoal").ToList
            ListaPessoal.RemoveAll(Function(x) x = 0)
            If ListaPessoal.Count > 0 Then
                SqlTexto = "SELECT PK_Pessoal, NOME FROM Pessoal WHERE (PK_Pessoal IN " & UtilService.BuildIN(ListaPessoal, "") & ")"
                Dim TabelaNomesPessoal As Dictionary(Of Integer, String) = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, SqlTexto, SQL.EmptyParam).ToDictionary(Of Integer, String)("PK_Pessoal", "NOME")
                For Each Linha As DataRow In TabelaEncargos.Select("FK_Pessoal > 0")
                    Dim PKPessoal As Integer = Linha.Try("FK_Pessoal", 0)
                    If TabelaNomesPessoal.ContainsKey(PKPessoal) Then
                        ' This runs after the student pass, so a row linked to both a student and
                        ' a staff member ends up with the staff name.
                        Linha("Nome") = TabelaNomesPessoal(PKPessoal)
                    End If
                Next
                TabelaEncargos.AcceptChanges()
            End If

            If UsaAse Then

                SqlTexto = "SELECT " & DALSASE.Encargo.ClEconomicaColumn.QualifiedName & ", " &
                     DALSASE.Encargo.DataRDFColumn.QualifiedName & ", " &
                     DALSASE.Encargo.DataPagamentoColumn.QualifiedName & ", " &
                     DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ", " &
                     DALSASE.Encargo.Fk_FornecedorColumn.QualifiedName & ", " &
                     DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " &
                     DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " " &
                     "FROM " & DALSASE.Tables.Encargo & " "
                SqlTexto = SqlTexto & "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
                ' These rows have no student or staff link, and supplier names are looked up
                ' separately below.
                Dim TabelaEncargosAsae As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SqlTexto, SQL.Parameter("Ano", Ano))

                Dim ListaFornecedores As List(Of Integer) = TabelaEncargosAsae.Distinct("FK_Fornecedor")
                ListaFornecedores.RemoveAll(Function(x) x = 0)
                Dim TabelaNomesFornecedores As New Dictionary(Of Integer, String)
                If ListaFornecedores.Count > 0 Then
                    SqlTexto = "SELECT PK_Fornecedor, Nome FROM F_Fornecedor WHERE (PK_Fornecedor IN " & UtilService.BuildIN(ListaFornecedores, "") & ")"
                    TabelaNomesFornecedores = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, SqlTexto, SQL.EmptyParam).ToDictionary(Of Integer, String)("PK_Fornecedor", "Nome")
                End If

                For Each Linha As DataRow In TabelaEncargosAsae.Rows
                    Dim DataRDF As Date? = Nothing
                    Dim DAtaPagamento As Date? = Nothing
                    Dim MesRdf As Integer = 0
                    Dim MesPagamento As Integer = 0
                    If Not Linha("DataRDF") Is DBNull.Value Then
                        ' Only the date part is kept, and its month feeds the MesRDF value; a
                        ' missing date leaves the month at 0, which never equals a real Mes.
                        DataRDF = Linha.Try(Of Date)("DataRDF", New Date(1900, 1, 1)).Date
                        MesRdf = DataRDF.Value.Month
                    End If
                    If Not Linha("DataPagamento") Is DBNull.Value Then
                        DAtaPagamento = Linha.Try(Of Date)("DataPagamento", New Date(1900, 1, 1)).Date
                        MesPagamento = DAtaPagamento.Value.Month
                    End If
                    Dim FkFornecedor As Integer = Linha.Try("FK_Fornecedor", 0)
                    Dim NomeFornecedor As String = ""
                    If TabelaNomesFornecedores.ContainsKey(FkFornecedor) Then NomeFornecedor = TabelaNomesFornecedores(FkFornecedor)
                    ' The array follows the column order of the first SELECT: classification, RDF
                    ' date and month, payment date and month, value, name, RDF number,
                    ' classification id, then 0 for the student and staff ids.
                    TabelaEncargos.Rows.Add({Linha.Try(Of String)("ClEconomica", ""), DataRDF, MesRdf, DAtaPagamento, MesPagamento, Linha.Try(Of Double)("ValorTotalComIva", 0), NomeFornecedor, Linha.Try("NumeroRDF", 0), Linha.Try("Fk_ClEconomica", 0), 0, 0})
                Next
                TabelaEncargos.AcceptChanges()

            End If

            ' pode acontecer ter:
            ' rdf em Nov ter um pagamento em janeiro (passar rdf de novembro para Dezembro
            ' rdf de janeiro ser paga em Novembro
            ' rdf em dezembro serem pagas em Dezembro

            'Pagamentos do mês anterior 
            SqlTexto = "SELECT MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") AS MesPag, SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            SqlTexto = SqlTexto & "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN "
            SqlTexto = SqlTexto & Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " "
            SqlTexto = SqlTexto & "WHERE (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @Ano) AND "
            SqlTexto = SqlTexto & "(YEAR(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") = @Ano) AND " &
                "(MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= @Mes) "
            ' Grouping is by the full payment date while only the month is selected, so one month
            ' can yield several rows, and every consumer below sums them.
            SqlTexto = SqlTexto & "GROUP BY " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " "
            ' The query already limits payments to month Mes or earlier of Ano, so months after
            ' Mes never reach the totals.
            Dim TabelaPagmentosMesAnterior As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTexto, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
            Dim Menos6MesesPagamentos As Double = 0
            If Mes > 1 Then
                Dim MenosMesesPagamentosRF As Double = 0
                Dim MenosMesesPagamentosAsae As Double = 0
                ' The strict "< Mes" leaves month Mes itself out, because that month is reported
                ' separately as RequisitadoMes.
                For Each Linha As DataRow In TabelaPagmentosMesAnterior.Select("MesPag <> 0 AND MesPag < " & Mes)
                    MenosMesesPagamentosRF += Linha.Try(Of Double)("Total", 0)
                Next
                For Each Linha As DataRow In TabelaEncargos.Select("MesPag <> 0 AND MesPag < " & Mes)
                    ' MesPag holds only a month, so the year check stops a payment made in the
                    ' same month of another year from being subtracted.
                    If Linha.Try(Of Date)("DataPagamento", New Date(1900, 1, 1)).Year = Ano Then MenosMesesPagamentosAsae += Linha.Try(Of Double)("ValorTotalComIva", 0)
                Next
                ' The carried balance is fund requests paid before Mes minus all gathered expenses
                ' paid before Mes of Ano, from both systems. For example, with Mes = 3, requests of 1000
                ' and expenses of 800 paid in January and February give 200. The balance stays 0
                ' for January.
                Menos6MesesPagamentos = UtilService.Arredonda(MenosMesesPagamentosRF - MenosMesesPagamentosAsae, 2)
            End If

            Dim ValorRDFMes As Double = 0
            ' Example: payments of 500 on 3 March and 300 on 20 March arrive as two rows, and with
            ' Mes = 3 this gives 800.
            For Each Linha As DataRow In TabelaPagmentosMesAnterior.Select("MesPag = " & Mes)
                ValorRDFMes += Linha.Try(Of Double)("Total", 0)
            Next

            'Dotação Corrigida
            SqlTexto = "SELECT " & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ", " & E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName & ", " & E_OrcamentoValores.ValorColumn.QualifiedName & " "
            SqlTexto = SqlTexto & "FROM " & Tables.E_Orcamento & " INNER JOIN "
            SqlTexto = SqlTexto & Tables.E_OrcamentoValores & " ON " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " = " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " "
            SqlTexto = SqlTexto & "WHERE (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            ' A classification may have several budget lines for the year, and they are summed per
            ' classification below.
            Dim TabelaOrcamento As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTexto, SQL.Parameter("Ano", Ano))

            ' Ids are taken from expenses of both sources, so a classification that has a budget
            ' but no expenses in the year gets no output rows.
            Dim Lista_ClassificacoesEconomicas As List(Of Integer) = TabelaEncargos.Distinct("FK_ClassificacaoEconomica")
            Lista_ClassificacoesEconomicas.RemoveAll(Function(x) x = 0)

            For Each FK_classE As Integer In Lista_ClassificacoesEconomicas
                'dotação corrigida
                Dim DotacaoTotalIvaComIva As Double = 0
                Dim DotacaoCorrigida As Double = 0
                ' The committed amount sums every expense of the year in this classification, not
                ' just month Mes. For example, expenses of 100, 200 and 50 give 350 on each of its
                ' rows.
                For Each Linha As DataRow In TabelaEncargos.Select("FK_ClassificacaoEconomica = " & FK_classE)
                    DotacaoTotalIvaComIva += Linha.Try(Of Double)("ValorTotalComIva", 0)
                Next
                For Each Linha As DataRow In TabelaOrcamento.Select("FK_ClassificacaoEconomica = " & FK_classE)
                    DotacaoCorrigida += Linha.Try(Of Double)("Valor", 0)
                Next

                'Rdf de dezembro pagas em janeiro são mostradas em Janeiro 
                'Rdf de Janeiro pagas em Dezembro são mostradas em Dezembro
                For Each Linha As DataRow In TabelaEncargos.Select("FK_ClassificacaoEconomica = " & FK_classE & " AND (MesRDF = " & Mes & " OR MesPag = " & Mes & ")")
                    ' Only the day is shown; the month context comes from Mes.
                    Dim DiaRdf As Integer = Linha.Try(Of Date)("DataRDF", New Date(1900, 1, 1)).Day
                    Dim DataPag As String = ""
                    If Not Linha("DataPagamento") Is DBNull.Value Then
                        Dim dtaPag As Date = Linha.Try(Of Date)("DataPagamento", New Date(1900, 1, 1)).Date
                        ' A payment made after Mes is hidden. For example, with Mes = 3, an RDF of
                        ' March paid in May is listed because of its RDF month but shows an empty
                        ' payment date.
                        If dtaPag.Month <= Mes Then DataPag = dtaPag.ToShortDateString()
                    End If

                    Dim ClassifCompleto As String = ""
                    ' An id with no match in ListaCE leaves both the label and the block text
                    ' empty.
                    Dim ClE As DTOClassificacaoEconomica = ListaCE.FirstOrDefault(Function(x) x.PK_ClassificacaoEconomica = FK_classE)
                    If Not ClE Is Nothing Then ClassifCompleto = ClE.Classif_Bloco
                    ' The block suffix is added only when the classification has a non-empty block
                    ' value, for example "<dotted code> (Bloco X)".
                    Dim Classificacao As String = If(ClE Is Nothing, "", ClE.ToDotFormat_C1C2C3ALSA) & If(ClassifCompleto <> "", " (Bloco " & ClassifCompleto & ")", "")

                    ' The carried balance and the month's requested amount are the same on every
                    ' row. The other values come from this expense and its classification, in the
                    ' column order set at the top.
                    Dt.Rows.Add({Menos6MesesPagamentos, UtilService.Arredonda(ValorRDFMes, 2), Classificacao, DiaRdf, Linha.Try(Of String)("Nome", ""), Linha.Try(Of String)("NumeroRDF", ""), Linha.Try(Of Double)("ValorTotalComIva", 0), DataPag, UtilService.Arredonda(DotacaoCorrigida, 2), UtilService.Arredonda(DotacaoTotalIvaComIva, 2)})
                Next

                Dt.AcceptChanges()

            Next

            ' The result is ordered by the Classificacao label, so rows of one classification come
            ' out together whatever the order of the id list was.
            Return Dt.Sort("Classificacao", True).ToTable()

        End Function

    End Class

End Namespace
