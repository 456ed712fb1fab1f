' Checks that encargo totals match RN totals. For each RN with zero balance and an RDF or
' requisition number, it sums the ValorTotalComIva of the RN's encargos and the values of the RNs
' reached through the same RDF or requisition. It reports every non-zero difference as a
' DTOValidadorDifValorEncargosFolhaCofre. The main function reads the Contabilidade connection;
' when USaAse is set it appends the _Ase variant, which repeats the same steps against InovarAse
' and the SASE tables. Each function runs two SQL queries, one for encargo rows and one for RN
' value sums, and then matches them in memory per RN number.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarRecorrenteDAL
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.DTOs
Imports INOVARPaths.DTOs
Imports System.Linq.Dynamic
Imports InovarServices.SASEClientes
Imports RestSharp
Imports SubSonic
Imports System.Math
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports System.ServiceModel
Imports InovarServices.DALDTOsSASE

Namespace DAL
Partial Public Class ValidadorService

    ''' <summary>
    ''' Returns one entry per RN number whose summed RN values differ from its summed encargo totals
    ''' after rounding. VerificaAuxilioIVA is not read here; it only reaches the SASE variant.
    ''' </summary>
    Private Function Check_DiferencasEntreTotalIvaRelacaoNecEncargo(USaAse As Boolean, IDEscola As Integer, AnoCivil As Integer, VerificaAuxilioIVA As Boolean) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        Dim Ret As New List(Of DTOValidadorDifValorEncargosFolhaCofre)

        Dim pks_rn_aux_iva As List(Of Integer)
        ' The POC launch table name depends on the year, so it is resolved before the SQL text is
        ' built.
        Dim ltTableNameLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)

        ' Collects the RN keys that carry launches created by 'AUX_DIFERENCA_IVA' for this year;
        ' they are later removed from the set whose values get summed.
        Dim sqlLanc As New Text.StringBuilder
        sqlLanc.Append("SELECT DISTINCT FK_RelacaoNecessidade ")
        sqlLanc.Append("FROM ") : sqlLanc.Append(ltTableNameLancPoc._NomeTabela) : sqlLanc.Append(" ")
        sqlLanc.Append("WHERE (CreatedBy = 'AUX_DIFERENCA_IVA') AND (AnoEconomico = @AnoCivil)")

        Dim dtLancCBDif0 As DataTable = SQL.Q(Contabilidade, sqlLanc.ToString, SQL.Parameter("AnoCivil", AnoCivil))

        pks_rn_aux_iva = dtLancCBDif0.Distinct("FK_RelacaoNecessidade").ToList()

        ' Loads every RN of the school for the year; the filters below work on these DTOs in
        ' memory.
        Dim lsRNDTOs As List(Of DALDTOs.DTORelacaoNecessidades) = (New RelacaoNecessidadesService).GetListaRelacaoNecessidades(IDEscola, AnoCivil, 0, 0, USaAse)

        ' Only RNs with a zero current balance that point at an RDF or a requisition take part in
        ' the comparison.
        Dim byPassRN = From x In lsRNDTOs Where x._SaldoAtual = 0 AndAlso (x.NumeroRDF <> 0 OrElse x.NumeroRequisicao <> 0)
        Dim lsPkRNBP As List(Of Integer) = byPassRN.Distinct(Function(x) x.PK_RelacaoNecessidades).ToList
        ' Excluding the AUX_DIFERENCA_IVA keys affects only the sum query, so those RNs still get
        ' encargo rows but add nothing to TotalRNs.
        lsPkRNBP.RemoveAll(Function(pkRN As Integer) pks_rn_aux_iva.Contains(pkRN))
        ' BuildIN would otherwise get an empty list, and "IN ()" is not valid SQL; -1 is used as
        ' the single value instead.
        If lsPkRNBP.Count = 0 Then lsPkRNBP.Add(-1)
        Dim lsNumerosRNBP As List(Of Integer) = byPassRN.Distinct(Function(x) x.Numero_Relacao).ToList
        If lsNumerosRNBP.Count = 0 Then lsNumerosRNBP.Add(-1)

        ' One row per RN/encargo combination, reached through encargo product, product-to-RN value
        ' link and RN value, with the folio type and the RN's Encerrada flag.
        Dim txtSql As New Text.StringBuilder
        txtSql.Append("SELECT ") : txtSql.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_Encargo.NumeroRequisicaoColumn.QualifiedName) : txtSql.Append(", ") : txtSql.Append(DALContab.M_Encargo.NumeroRDFColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName) : txtSql.Append(" AS TotalEnc, ") : txtSql.Append(DALContab.D_Folio.TipoFolioColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_RelacaoNecessidades.EncerradaColumn.QualifiedName) : txtSql.Append(" ")
        txtSql.Append("FROM ") : txtSql.Append(DALContab.Tables.M_Encargo) : txtSql.Append(" INNER JOIN ")
        txtSql.Append(DALContab.Tables.M_EncargoProduto) : txtSql.Append(" ON ") : txtSql.Append(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName) : txtSql.Append(" = ") : txtSql.Append(DALContab.M_EncargoProduto.FK_EncargoColumn.QualifiedName) : txtSql.Append(" INNER JOIN ")
        txtSql.Append(DALContab.Tables.M_EncargoProdutoRelNecessidadesValor) : txtSql.Append(" ON ") : txtSql.Append(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName) : txtSql.Append(" = ") : txtSql.Append(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName) : txtSql.Append(" INNER JOIN ")
        txtSql.Append(DALContab.Tables.M_RelacaoNecessidadesValores) : txtSql.Append(" ON ")
        txtSql.Append(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName) : txtSql.Append(" = ") : txtSql.Append(DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName) : txtSql.Append(" INNER JOIN ")
        txtSql.Append(DALContab.Tables.D_Folio) : txtSql.Append(" ON ") : txtSql.Append(DALContab.M_Encargo.FK_FolioColumn.QualifiedName) : txtSql.Append(" = ") : txtSql.Append(DALContab.D_Folio.PK_FolioColumn.QualifiedName) : txtSql.Append(" INNER JOIN ")
        txtSql.Append(DALContab.Tables.M_RelacaoNecessidades) : txtSql.Append(" ON ") : txtSql.Append(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName)
        txtSql.Append(" = ") : txtSql.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql.Append(" ")
        txtSql.Append("WHERE (") : txtSql.Append(DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName) : txtSql.Append(" = @AnoCivil) ")
        ' From 2019 on, only RN value lines with Autorizacao and Cabimentacao equal to 1 are
        ' joined.
        If AnoCivil >= 2019 Then
            txtSql.Append("AND (") : txtSql.Append(DALContab.M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName) : txtSql.Append(" =1 ) ")
            txtSql.Append("AND (") : txtSql.Append(DALContab.M_RelacaoNecessidadesValores.CabimentacaoColumn.QualifiedName) : txtSql.Append(" =1 ) ")
        End If
        txtSql.Append("GROUP BY ") : txtSql.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_Encargo.NumeroRequisicaoColumn.QualifiedName) : txtSql.Append(", ") : txtSql.Append(DALContab.M_Encargo.NumeroRDFColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName) : txtSql.Append(", ") : txtSql.Append(DALContab.D_Folio.TipoFolioColumn.QualifiedName) : txtSql.Append(", ")
        txtSql.Append(DALContab.M_RelacaoNecessidades.EncerradaColumn.QualifiedName) : txtSql.Append(" ")
        ' The RN number filter sits in HAVING after the grouping, limiting rows to the RN numbers
        ' picked above.
        txtSql.Append("HAVING (") : txtSql.Append(DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName) : txtSql.Append(" IN ") : txtSql.Append(UtilService.BuildIN(lsNumerosRNBP, "")) : txtSql.Append(") ")

        Dim dtAllEncargos As DataTable = SQL.Q(Contabilidade, txtSql.ToString, SQL.Parameter("AnoCivil", AnoCivil))
        dtAllEncargos.UnNullify

        ' An RDF counts as shared when its rows hold more than one distinct NumeroRelacao; e.g.
        ' RDF 12 with rows for RN 3 and RN 5 lands in the list.
        Dim lsNumerosRdfs = dtAllEncargos.Distinct("NumeroRDF").ToList
        ' produzir lista de numeros de rdfs que têm duas ou mais RNs
        Dim lsNumerosRdfsDup As New List(Of Integer)
        For Each nrRDF As Integer In lsNumerosRdfs
            If dtAllEncargos.Select("NumeroRDF = " & nrRDF).Distinct("NumeroRelacao").ToList.Count > 1 Then
                lsNumerosRdfsDup.Add(nrRDF)
            End If
        Next

        ' Sums RN value lines per RN key, applying the same 2019 authorisation filter as the
        ' encargo query so both sides count the same lines.
        Dim txtSql2 As New Text.StringBuilder
        txtSql2.Append("SELECT ") : txtSql2.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql2.Append(", SUM(") : txtSql2.Append(DALContab.M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName) : txtSql2.Append(") AS T ")
        txtSql2.Append("FROM ") : txtSql2.Append(DALContab.Tables.M_RelacaoNecessidades) : txtSql2.Append(" INNER JOIN ")
        txtSql2.Append(DALContab.Tables.M_RelacaoNecessidadesValores) : txtSql2.Append(" ON ") : txtSql2.Append(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName) : txtSql2.Append(" = ") : txtSql2.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql2.Append(" ")
        txtSql2.Append("WHERE (") : txtSql2.Append(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName) : txtSql2.Append(" IN ") : txtSql2.Append(UtilService.BuildIN(lsPkRNBP, "")) : txtSql2.Append(") ")
        If AnoCivil >= 2019 Then
            txtSql2.Append("AND (") : txtSql2.Append(DALContab.M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName) : txtSql2.Append(" =1 ) ")
            txtSql2.Append("AND (") : txtSql2.Append(DALContab.M_RelacaoNecessidadesValores.CabimentacaoColumn.QualifiedName) : txtSql2.Append(" =1 ) ")
        End If
        txtSql2.Append("GROUP BY ") : txtSql2.Append(DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName) : txtSql2.Append(" ")

        Dim dtValRN As DataTable = SQL.Q(Contabilidade, txtSql2.ToString, SQL.EmptyParam)
        ' Keys that have no qualifying value lines are absent from the dictionary and add nothing
        ' to TotalRNs.
        Dim dctSomatorioRNs As Dictionary(Of Integer, Double) = dtValRN.ToDictionary(Of Integer, Double)("PK_RelacaoNecessidades", "T")

        ' Each RN number is handled on its own, in ascending order, so the returned entries come
        ' out sorted by RN number.
        For Each nrRNs As Integer In lsNumerosRNBP.OrderBy(Function(x) x)
            Dim totalEnc As Double = 0
            Dim TotalRNs As Double = 0
            Dim lsRDFs As New List(Of Integer)
            Dim lsReqs As New List(Of Integer)
            Dim lsPksRNs As New List(Of Integer)
            Dim tipoFolio As String = ""
            Dim BProou_RN_Encerrada As Boolean = False
            Dim BProou_RN_Distribuida_2_Ou_mais As Boolean = False
            ' TotalEnc accumulates over every encargo row of this RN, while tipoFolio and
            ' Encerrada keep the values of the last row read.
            For Each rEnc As DataRow In dtAllEncargos.Select("NumeroRelacao = " & nrRNs)
                totalEnc += rEnc.Try("TotalEnc", 0.0R)
                tipoFolio = rEnc.Try("TipoFolio", "")
                BProou_RN_Encerrada = rEnc.Try("Encerrada", False)
                Dim numRDF As Integer = rEnc.Try("NumeroRDF", 0)
                Dim numReq As Integer = rEnc.Try("NumeroRequisicao", 0)
                ' RDF takes precedence over requisition. A row with both numbers is recorded only
                ' under its RDF.
                If numRDF <> 0 Then
                    If Not lsRDFs.Contains(numRDF) Then lsRDFs.Add(numRDF)
                    If lsNumerosRdfsDup.Contains(numRDF) Then BProou_RN_Distribuida_2_Ou_mais = True
                    ' lsPksRNs is replaced, not extended, on each row. It ends up holding the RN
                    ' keys of every row sharing the last RDF or requisition seen, which may
                    ' include RNs with other numbers.
                    lsPksRNs = dtAllEncargos.Select("NumeroRDF = " & numRDF).Distinct("PK_RelacaoNecessidades").ToList
                ElseIf numReq <> 0 Then
                    If Not lsReqs.Contains(numReq) Then lsReqs.Add(numReq)
                    lsPksRNs = dtAllEncargos.Select("NumeroRequisicao = " & numReq).Distinct("PK_RelacaoNecessidades").ToList
                End If
            Next
            ' Each RN sum is rounded to two places before it is added. Keys excluded earlier, or
            ' without qualifying lines, contribute zero.
            For Each pkRN In lsPksRNs
                If dctSomatorioRNs.ContainsKey(pkRN) Then
                    TotalRNs += UtilService.Arredonda(dctSomatorioRNs.Item(pkRN), 2)
                End If
            Next

            ' A zero TotalRNs yields no entry, even if encargos were summed, so that RN is never
            ' reported.
            If TotalRNs = 0 Then
                ' Não foram encontradas RNs...
            Else
                ' Example: RN sums 100 and 20 give TotalRNs 120. With encargo totals 100 and 15,
                ' totalEnc is 115 and the delta is 5. Had totalEnc been 120, the delta would be 0
                ' and the RN skipped.
                Dim delta As Double = UtilService.Arredonda(TotalRNs - totalEnc, 3)
                If delta = 0 Then
                    Continue For
                End If

                ' Lists the RDF and requisition numbers behind the difference as "RDF: a; b / Req:
                ' c". Either part is omitted when its list is empty.
                Dim msg As String = ""
                If lsRDFs.Count > 0 Then
                    msg = "RDF: " & String.Join("; ", lsRDFs)
                End If
                If lsReqs.Count > 0 Then
                    If Trim(msg) = "" Then
                        msg = "Req: " & String.Join("; ", lsReqs)
                    Else
                        msg &= " / Req: " & String.Join("; ", lsReqs)
                    End If
                End If

                ' lsPksRNs is not empty here, since a non-zero TotalRNs needs at least one key
                ' from it; the first key identifies the entry.
                Ret.Add(New DTOValidadorDifValorEncargosFolhaCofre(lsPksRNs.Item(0), nrRNs, 0, BProou_RN_Encerrada, 0.0R, 0, tipoFolio, 0, BProou_RN_Distribuida_2_Ou_mais, 0.0R, delta, msg))
            End If

        Next

        ' SASE results are appended after the main ones, so callers get both sets in one list.
        If USaAse Then
            Ret.AddRange(Check_DiferencasEntreTotalIvaRelacaoNecEncargo_Ase(IDEscola, AnoCivil, VerificaAuxilioIVA))
        End If

        Return Ret
    End Function

    ''' <summary>
    ''' Same comparison against the InovarAse database. It uses R_RelacaoNecessidades and
    ''' R_RelacaoNecessidadesProdutos, and puts the sector group where the folio type would go.
    ''' </summary>
    Private Function Check_DiferencasEntreTotalIvaRelacaoNecEncargo_Ase(IDEscola As Integer, AnoCivil As Integer, VerificaAuxilioIVA As Boolean) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        Dim Ret As New List(Of DTOValidadorDifValorEncargosFolhaCofre)

        Dim pks_rn_aux_iva As New List(Of Integer)

        Dim ltTableNameLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        pks_rn_aux_iva = New List(Of Integer)
        ' Se é para verificar os lançamentos a 0 que são auxiliios de iva entretanto
        ' apagados que não são repostos, não vou avisar...
        If VerificaAuxilioIVA Then
            ' Only launches that are not themselves annulments are read. Those annulled by later
            ' records are then dropped by RemovePksAnulacoesFromDataTable for the SASE record
            ' type.
            Dim sqlLanc As String = "SELECT PK_LancamentoPOC, FK_RelacaoNecessidadeSASE "
            sqlLanc += "FROM " & ltTableNameLancPoc._NomeTabela & " "
            sqlLanc += "WHERE (AnulacaoDePK_LancamentoPOC IS NULL) AND (CreatedBy = 'AUX_DIFERENCA_IVA') AND (AnoEconomico = @AnoCivil) "

            Dim dtLancCBDif0 As DataTable = SQL.Q(Contabilidade, sqlLanc, SQL.Parameter("AnoCivil", AnoCivil))
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancCBDif0, AnoCivil, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_RelNecSase, "", "")

            ' When VerificaAuxilioIVA is false this list stays empty, so no RN key is excluded
            ' from the sums.
            pks_rn_aux_iva = dtLancCBDif0.Distinct("FK_RelacaoNecessidadeSASE").ToList()
        End If

        ' The SASE service returns the school's RNs for the year. The zero-balance and
        ' RDF/requisition filter below mirrors the main function.
        Dim lsRNDTOs As List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidades) = (New InovarServices.SASE.RelacaoNecessidadesService).GetRelacoesNecessidadesByAnoEconomicoIDEscola(AnoCivil, IDEscola, 0, False)

        Dim byPassRN = From x In lsRNDTOs Where x.SaldoAtual = 0 AndAlso (x.NumeroRDF <> 0 OrElse x.NumeroRequisicao <> 0)
        Dim lsPkRNBP As List(Of Integer) = byPassRN.Distinct(Function(x) x.PK_RelacaoNecessidade).ToList
        lsPkRNBP.RemoveAll(Function(pkRN As Integer) pks_rn_aux_iva.Contains(pkRN))
        ' -1 keeps both IN lists non-empty, as in the main function.
        If lsPkRNBP.Count = 0 Then lsPkRNBP.Add(-1)
        Dim lsNumerosRNBP As List(Of Integer) = byPassRN.Distinct(Function(x) x.NumeroRelacaoNecessidade).ToList
        If lsNumerosRNBP.Count = 0 Then lsNumerosRNBP.Add(-1)

        ' Columns are named by hand here, so later lookups use "Numero", "PK_RelacaoNecessidade"
        ' and "GrupoSector" rather than the main query's names.
        Dim txtSql As String = "SELECT R_RelacaoNecessidades.PK_RelacaoNecessidade, M_Encargo.NumeroRequisicao, M_Encargo.NumeroRDF, R_RelacaoNecessidades.Numero, "
        txtSql += "M_Encargo.ValorTotalComIva AS TotalEnc, E_Sector.GrupoSector, R_RelacaoNecessidades.Encerrada "
        txtSql += "FROM M_Encargo INNER JOIN "
        txtSql += "M_EncargoProduto ON M_Encargo.PK_Encargo = M_EncargoProduto.FK_Encargo INNER JOIN "
        txtSql += "M_EncargoProdutoRelNecessidadesProduto ON "
        txtSql += "M_EncargoProduto.PK_EncargoProduto = M_EncargoProdutoRelNecessidadesProduto.FK_EncargoProduto INNER JOIN "
        txtSql += "R_RelacaoNecessidadesProdutos ON "
        txtSql += "M_EncargoProdutoRelNecessidadesProduto.FK_RelacaoNecessidadesValor = R_RelacaoNecessidadesProdutos.PK_RelacaoNecessidadeProduto INNER JOIN "
        txtSql += "R_RelacaoNecessidades ON R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade = R_RelacaoNecessidades.PK_RelacaoNecessidade INNER JOIN "
        txtSql += "E_Sector ON R_RelacaoNecessidades.FK_Sector = E_Sector.PK_Sector "
        txtSql += "WHERE (R_RelacaoNecessidades.AnoEconomico = @AnoCivil) "
        ' Same 2019 rule, applied through the SASE product table's Autorizacao and Cabimento
        ' columns.
        If AnoCivil >= 2019 Then
            txtSql &= "AND (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.AutorizacaoColumn.QualifiedName & " =1 ) "
            txtSql &= "AND (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.CabimentoColumn.QualifiedName & " =1 ) "
        End If
        txtSql += "GROUP BY R_RelacaoNecessidades.PK_RelacaoNecessidade, M_Encargo.NumeroRequisicao, M_Encargo.NumeroRDF, R_RelacaoNecessidades.Numero, M_Encargo.ValorTotalComIva, E_Sector.GrupoSector, R_RelacaoNecessidades.Encerrada "
        txtSql &= "HAVING (R_RelacaoNecessidades.Numero IN " & UtilService.BuildIN(lsNumerosRNBP) & ") "

        ' Both SASE queries run on the InovarAse connection, not Contabilidade.
        Dim dtAllEncargos As DataTable = SQL.Q(InovarAse, txtSql, SQL.Parameter("AnoCivil", AnoCivil))
        dtAllEncargos.UnNullify

        Dim lsNumerosRdfs = dtAllEncargos.Distinct("NumeroRDF").ToList
        ' produzir lista de numeros de rdfs que têm duas ou mais RNs
        Dim lsNumerosRdfsDup As New List(Of Integer)
        For Each nrRDF As Integer In lsNumerosRdfs
            ' Shared RDFs are detected by distinct "Numero" values, since that is the RN number
            ' column in this query.
            If dtAllEncargos.Select("NumeroRDF = " & nrRDF).Distinct("Numero").ToList.Count > 1 Then
                lsNumerosRdfsDup.Add(nrRDF)
            End If
        Next

        ' Sums product values per RN key, restricted to the zero-balance keys left after excluding
        ' the AUX_DIFERENCA_IVA ones.
        Dim txtSql2 As String = "SELECT R_RelacaoNecessidades.PK_RelacaoNecessidade, SUM(R_RelacaoNecessidadesProdutos.ValorTotalComIva) AS T "
        txtSql2 += "FROM R_RelacaoNecessidades INNER JOIN "
        txtSql2 += "R_RelacaoNecessidadesProdutos ON R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade = R_RelacaoNecessidades.PK_RelacaoNecessidade "
        txtSql2 &= "WHERE (R_RelacaoNecessidadesProdutos.FK_RelacaoNecessidade IN " & UtilService.BuildIN(lsPkRNBP) & ") "
        If AnoCivil >= 2019 Then
            txtSql2 &= "AND (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.AutorizacaoColumn.QualifiedName & " =1 ) "
            txtSql2 &= "AND (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.CabimentoColumn.QualifiedName & " =1 ) "
        End If
        txtSql2 += "GROUP BY R_RelacaoNecessidades.PK_RelacaoNecessidade "

        Dim dtValRN As DataTable = SQL.Q(InovarAse, txtSql2.ToString)
        Dim dctSomatorioRNs As Dictionary(Of Integer, Double) = dtValRN.ToDictionary(Of Integer, Double)("PK_RelacaoNecessidade", "T")

        ' Per-RN matching identical to the main loop, including the last-row rule for lsPksRNs,
        ' tipoFolio and Encerrada.
        For Each nrRNs As Integer In lsNumerosRNBP.OrderBy(Function(x) x)
            Dim totalEnc As Double = 0
            Dim TotalRNs As Double = 0
            Dim lsRDFs As New List(Of Integer)
            Dim lsReqs As New List(Of Integer)
            Dim lsPksRNs As New List(Of Integer)
            Dim tipoFolio As String = ""
            Dim BProou_RN_Encerrada As Boolean = False
            Dim BProou_RN_Distribuida_2_Ou_mais As Boolean = False
            For Each rEnc As DataRow In dtAllEncargos.Select("Numero = " & nrRNs)
                totalEnc += rEnc.Try("TotalEnc", 0.0R)
                ' GrupoSector fills the slot that holds TipoFolio in the main function.
                tipoFolio = rEnc.Try("GrupoSector", "")
                BProou_RN_Encerrada = rEnc.Try("Encerrada", False)
                Dim numRDF As Integer = rEnc.Try("NumeroRDF", 0)
                Dim numReq As Integer = rEnc.Try("NumeroRequisicao", 0)
                If numRDF <> 0 Then
                    If Not lsRDFs.Contains(numRDF) Then lsRDFs.Add(numRDF)
                    If lsNumerosRdfsDup.Contains(numRDF) Then BProou_RN_Distribuida_2_Ou_mais = True
                    lsPksRNs = dtAllEncargos.Select("NumeroRDF = " & numRDF).Distinct("PK_RelacaoNecessidade").ToList
                ElseIf numReq <> 0 Then
                    If Not lsReqs.Contains(numReq) Then lsReqs.Add(numReq)
                    lsPksRNs = dtAllEncargos.Select("NumeroRequisicao = " & numReq).Distinct("PK_RelacaoNecessidade").ToList
                End If
            Next
            For Each pkRN In lsPksRNs
                If dctSomatorioRNs.ContainsKey(pkRN) Then
                    TotalRNs += UtilService.Arredonda(dctSomatorioRNs.Item(pkRN), 2)
                End If
            Next

            ' As in the main loop, an RN whose matched keys sum to zero is not reported.
            If TotalRNs = 0 Then
                ' Não foram encontradas RNs...
            Else
                ' Rounded to three places. Any non-zero result, however small, produces an entry.
                Dim delta As Double = UtilService.Arredonda(TotalRNs - totalEnc, 3)
                If delta = 0 Then
                    Continue For
                End If

                Dim msg As String = ""
                If lsRDFs.Count > 0 Then
                    msg = "RDF: " & String.Join("; ", lsRDFs)
                End If
                If lsReqs.Count > 0 Then
                    If Trim(msg) = "" Then
                        msg = "Req: " & String.Join("; ", lsReqs)
                    Else
                        msg &= " / Req: " & String.Join("; ", lsReqs)
                    End If
                End If

                ' Differs from the main entry only in the -99 third argument and the "(SASE) "
                ' prefix on the message.
                Ret.Add(New DTOValidadorDifValorEncargosFolhaCofre(lsPksRNs.Item(0), nrRNs, -99, BProou_RN_Encerrada, 0.0R, 0, tipoFolio, 0, BProou_RN_Distribuida_2_Ou_mais, 0.0R, delta, "(SASE) " & msg))
            End If

        Next
        ' The list is empty when no RN shows a difference; it is never Nothing.
        Return Ret
    End Function

End Class
End Namespace
