' Runs consistency checks for one school and economic year by comparing operational records with
' the accounting entries in that year's POC entries table, and returns each problem found as a
' DTOValidadorDadosGerais. The first check loads closed, authorised needs relations and reports
' each one that no closing entry points to. The second check loads encargos that have an RDF
' number, sums their RDFAUT debits and reports those whose amounts differ. Both checks read
' Contabilidade data and add SASE data only when UsaAse is true. Entries are always read from the
' Contabilidade connection, in the table that UtilsSNCService resolves for AnoEconomico.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports galnevex.Services

Namespace DAL
Partial Public Class ValidacaoService

    ''' <summary>
    ''' Verifica se existem relações de necessidade no estado Encerrado que não tenham ainda Scls/Lançamentos
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="UsaAse"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_RelacoesNecessidadesEncerradasSemLancamentosPOC(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        ' Holds one entry per closed relation that has no matching closing entry. Contabilidade
        ' entries are added before Sase entries, and the list is returned in that order without
        ' sorting.
        Dim lRetvalue As New List(Of DTOValidadorDadosGerais)

        ' The first query returns one row per closed, numbered relation that has an authorisation
        ' date and at least one authorised value line, with the line totals summed into Total.
        Dim qryString As String = ""
        Dim oServiceNew As New ValidacaoServiceNew

        ' Com Autorização de Pagamento
        qryString = "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", SUM(" & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & ") AS Total, "
        qryString &= M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        qryString &= "FROM " & Tables.M_RelacaoNecessidades & " INNER JOIN "
        ' The inner join drops relations that have no value lines, so a closed relation without
        ' lines is never reported.
        qryString &= Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " "
        ' Encerrada <> 0 treats any non-zero value as closed.
        qryString &= "WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RelacaoNecessidades.EncerradaColumn.QualifiedName & " <> 0) AND "
        ' A null authorisation counts as not authorised, and a null FK_RelacaoNecessidadeSASE as 0.
        qryString &= "(ISNULL(" & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & ", 0) <> 0) AND (ISNULL(" & M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName & ", 0) = 0) AND (" & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " > 0) AND "
        ' Relations without an authorisation date are left out even when their value lines are
        ' authorised.
        qryString &= "(" & M_RelacaoNecessidades.DataAutorizacaoColumn.QualifiedName & " IS NOT NULL) "
        ' Grouping on key and number yields one row per relation. Ordering by number fixes the
        ' order in which warnings are added.
        qryString &= "GROUP BY " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        qryString &= "ORDER BY " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
        ' School and year are bound as parameters. Only table and column names are concatenated
        ' into the text.
        Dim dt_Contab As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qryString, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        ' Stays an empty table when UsaAse is false, so the SASE loop below runs zero times
        ' without a separate check.
        Dim dt_Sase As New DataTable
        If UsaAse Then
            ' Same shape as the Contabilidade query but over the SASE tables, where the key is
            ' Pk_RelacaoNecessidade and the number column is Numero. The SASE loop reads those
            ' names.
            qryString = "SELECT " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", SUM(" & InovarDal.DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & ") AS Total, "
            qryString &= InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            qryString &= "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidade & " INNER JOIN "
            qryString &= InovarDal.DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & " = " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " "
            qryString &= "WHERE (" & InovarDal.DALSASE.RelacaoNecessidade.Fk_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & InovarDal.DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & InovarDal.DALSASE.RelacaoNecessidade.EncerradaColumn.QualifiedName & " <> 0) AND "
            ' Unlike the Contabilidade query, this query has no filter on a link to another
            ' relation.
            qryString &= "(ISNULL(" & InovarDal.DALSASE.RelacaoNecessidadesProduto.AutorizacaoColumn.QualifiedName & ", 0) <> 0) AND (" & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " > 0) AND "
            qryString &= "(" & InovarDal.DALSASE.RelacaoNecessidade.DataAutorizacaoColumn.QualifiedName & " IS NOT NULL) "
            qryString &= "GROUP BY " & InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "
            qryString &= "ORDER BY " & InovarDal.DALSASE.RelacaoNecessidade.NumeroColumn.QualifiedName & " "

            ' Executed on the InovarAse connection. The entries that are matched against these
            ' rows are still read from the Contabilidade entries table.
            dt_Sase = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, qryString, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        End If

        '---------------------------------------------------------------------
        ' Verificar se existem lançamentos 1) RELNECENCERR, 2) lançamento 2ªBaseCalculo diário, que utilizem as Rel. Necessidades
        '---------------------------------------------------------------------

        Dim oTmp As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        'obter lPks dos lancamentos anulados, para excluir da verificacao
        Dim lPks_Anul As List(Of Integer) = UtilsSNCService.GetLPKsAnulacoesLancPoc(AnoEconomico, "((" & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidade > 0) OR (" & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE > 0))")

        'a) LancamentosPOC::RELNECENCERR
        Dim qry As String = "SELECT DISTINCT " & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidade "
        ' The entries table is chosen per AnoEconomico through oTmp, and _NomeTabelaPCampos
        ' prefixes each column so the same text works for whichever table is returned.
        qry &= "FROM " & oTmp._NomeTabela & " "
        qry &= "WHERE " & oTmp._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        qry &= "AND " & oTmp._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidade >0 "
        ' An entry counts when its type code equals the RELNECENCERR short name or when CreatedBy
        ' starts with the seven characters 'ERNC - ', whatever its type code.
        qry &= "AND ((" & oTmp._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento) OR (LEFT(" & oTmp._NomeTabelaPCampos & "CreatedBy,7) = 'ERNC - ')) "
        ' Entries listed in lPks_Anul are excluded, and so are entries that annul another entry,
        ' so neither an annulled closing entry nor its annulment counts as a link.
        qry &= "AND (" & oTmp._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(lPks_Anul, "") & ") AND " & oTmp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL"
        Dim _dtLancRelNecs As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("OrigemLancamento", OrigemLancamento.RELNECENCERR.NomeReduzido))
        ' Distinct on the column turns the rows into a list of relation keys for the Contains
        ' checks in the loop. Every key in it is greater than 0.
        Dim lPksDeFk_RelNecs As List(Of Integer) = _dtLancRelNecs.Distinct("FK_RelacaoNecessidade").ToList()

        'b) LancamentosPOC::RELNECENCERR (SASE)
        qry = "SELECT DISTINCT " & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE "
        ' Mirrors query a) on FK_RelacaoNecessidadeSASE, so SASE relations are matched only
        ' against entries carrying their SASE key, never against FK_RelacaoNecessidade.
        qry &= "FROM " & oTmp._NomeTabela & " "
        qry &= "WHERE " & oTmp._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        qry &= "AND " & oTmp._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & oTmp._NomeTabelaPCampos & "FK_RelacaoNecessidadeSASE >0 "
        qry &= "AND ((" & oTmp._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento) OR (LEFT(" & oTmp._NomeTabelaPCampos & "CreatedBy,7) = 'ERNC - ')) "
        qry &= "AND (" & oTmp._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(lPks_Anul, "") & ") AND " & oTmp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL"
        Dim _dtLancRelNecsSase As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("OrigemLancamento", OrigemLancamento.RELNECENCERR.NomeReduzido))
        ' Kept as a separate list so keys from the two databases are never compared with each
        ' other.
        Dim lPksDeFk_RelNecsSase As List(Of Integer) = _dtLancRelNecsSase.Distinct("FK_RelacaoNecessidadeSASE").ToList()

        '2) CONTABILIDADE
        For Each dr As DataRow In dt_Contab.Rows
            ' Missing values fall back to 0 through Try. A key of 0 never matches, because both
            ' entry lists hold only keys above 0, so such a row would be reported.
            Dim PK_RelNecs As Integer = dr.Try("PK_RelacaoNecessidades", 0)
            Dim NumeroRelacao As Integer = dr.Try("NumeroRelacao", 0)
            ' Example: with entries linked to relations 5 and 9, relation 7 numbered 12 is not
            ' found and produces "REL. NEC. Nº 12" with source "Contabilidade".
            Dim bIsRelNecsEncerrada_ComLancs_Contab As Boolean = lPksDeFk_RelNecs.Contains(PK_RelNecs)

            If Not bIsRelNecsEncerrada_ComLancs_Contab Then
                lRetvalue.Add(New DTOValidadorDadosGerais(PK_RelNecs, "REL. NEC. Nº " & NumeroRelacao, "Contabilidade"))
            End If
        Next

        '3) SASE
        For Each dr As DataRow In dt_Sase.Rows
            ' SASE rows use the SASE column names Pk_RelacaoNecessidade and Numero, matching the
            ' second SELECT.
            Dim PK_RelNecs As Integer = dr.Try("Pk_RelacaoNecessidade", 0)
            Dim NumeroRelacao As Integer = dr.Try("Numero", 0)
            ' Checked only against keys taken from FK_RelacaoNecessidadeSASE.
            Dim bIsRelNecsEncerrada_ComLancs_Sase As Boolean = lPksDeFk_RelNecsSase.Contains(PK_RelNecs)

            If Not bIsRelNecsEncerrada_ComLancs_Sase Then
                lRetvalue.Add(New DTOValidadorDadosGerais(PK_RelNecs, "REL. NEC. Nº " & NumeroRelacao, "Sase"))
            End If
        Next
        '---------------------------------------------------------------------

        Return lRetvalue
    End Function


    ''' <summary>
    ''' Verifica se os valores dos documentos RDF são diferentes dos valores das autorizações de pag.
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="UsaAse"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Check_EncargoDiferenteAutorizPagamento(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        ' Holds one warning per encargo whose RDFAUT debit total differs from its RDF value. The
        ' list is sorted by PK_Registo before it is returned.
        Dim lRetvalue As New List(Of DTOValidadorDadosGerais)

        ' Contabilidade encargos for this school and year, limited to those with an RDF number
        ' above 0 and a non-zero total.
        Dim oData As DataSet = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName, DALContab.M_Encargo.NumeroRDFColumn.QualifiedName, DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName).From(DALContab.M_Encargo.Schema) _
                                                       .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                                                       .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                                       .And(DALContab.M_Encargo.Columns.NumeroRDF).IsGreaterThan(0) _
                                                       .And(DALContab.M_Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0).ExecuteDataSet

        ' Stays empty when UsaAse is false, so the SASE loop below does nothing.
        Dim dtAse As New DataTable
        If UsaAse Then
            ' SubSonic builds the SELECT text without a WHERE clause. The filter is appended as
            ' SQL text so the school and year can be bound as parameters on the InovarAse
            ' connection.
            Dim strQ As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName, InovarDal.DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName).From(InovarDal.DALSASE.Encargo.Schema).BuildSqlStatement
            strQ &= "WHERE (" & InovarDal.DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & InovarDal.DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & InovarDal.DALSASE.Encargo.Columns.NumeroRDF & " > 0 ) AND (" & InovarDal.DALSASE.Encargo.Columns.ValorTotalComIva & " <> 0 )"
            dtAse = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strQ, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        End If

        '---------------------------------------------------------------------
        ' Se o encargo tem um lançamento RDFAUT com Débito diferente do valdo do encargo, devemos avisar!
        '---------------------------------------------------------------------

        Dim oTmp As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        '-----------------------------------------
        '1. CONTABILIDADE
        Dim qry As String = "SELECT DISTINCT FK_Encargo, NumeroLancamento, ValorDebito "
        qry &= "FROM " & oTmp._NomeTabela & "  "
        ' Only RDFAUT entries with a positive debit on an encargo count, and entries that annul
        ' another entry are excluded.
        qry &= "WHERE (FK_Escola = @IdEscola) AND (AnoEconomico = @AnoEconomico) AND (CodigoTipoLancamento = 'RDFAUT') AND "
        qry &= "(FK_Encargo > 0) AND (ValorDebito > 0) AND (AnulacaoDePK_LancamentoPOC IS NULL) AND "
        ' Only accounts whose code starts with 22 or 26 count toward the authorised total.
        qry &= "(LEFT(ContaPOC, 2) IN ('22', '26')) "
        ' DISTINCT applies to encargo, entry number and debit together, so two lines of the same
        ' entry with equal debits collapse into one row and are summed once.
        qry &= "ORDER BY NumeroLancamento DESC"

        Dim dtLancContab As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        ' The table is passed without using any return value, so any removal of annulled RDFAUT
        ' entries happens on dtLancContab itself before the sums below read it.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancContab, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFAUT", "")
        '-----------------------------------------
        '2. SASE
        qry = "SELECT DISTINCT FK_EncargoSASE AS FK_Encargo, NumeroLancamento, ValorDebito "
        ' FK_EncargoSASE is aliased to FK_Encargo so the SASE loop can filter this table with the
        ' same expression as the Contabilidade loop.
        qry &= "FROM " & oTmp._NomeTabela & " "
        qry &= "WHERE (FK_Escola = @IdEscola) AND (AnoEconomico = @AnoEconomico) AND (CodigoTipoLancamento = 'RDFAUT') AND  "
        qry &= "(FK_EncargoSASE > 0) AND (ValorDebito > 0) AND (AnulacaoDePK_LancamentoPOC IS NULL) AND "
        qry &= "(LEFT(ContaPOC, 2) IN ('22', '26')) "
        qry &= "ORDER BY NumeroLancamento DESC"

        Dim dtLancSase As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        ' Same treatment for the SASE entries before they are summed.
        UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancSase, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFAUT", "")
        '-----------------------------------------

        'Obter informações dos dados alterados manualmente, ou seja: como informação complementar
        'Contabilidade
        qry = "select max(" & oTmp._NomeTabelaPCampos & "FK_Encargo) AS FKEncargo, max(" & oTmp._NomeTabelaPCampos & "ModifiedOn) AS ModifON, max(" & oTmp._NomeTabelaPCampos & "ModifiedBy) AS ModifBy "
        ' Supplementary data: for each encargo, the latest ModifiedOn and the greatest ModifiedBy
        ' among manually changed entries. The two maxima are taken independently of each other.
        qry &= "from " & oTmp._NomeTabela & " "
        qry &= "where (" & oTmp._NomeTabelaPCampos & "FK_Escola = @IdEscola) and (" & oTmp._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico) "
        ' Filters on the RDF short name, not RDFAUT, and only on rows with AlteracaoManual = 1.
        qry &= "and (" & oTmp._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento) and (" & oTmp._NomeTabelaPCampos & "AlteracaoManual=1) "
        qry &= " group by " & oTmp._NomeTabelaPCampos & "FK_Encargo "
        Dim dtLancRDFContabModifiBy As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("OrigemLancamento", OrigemLancamento.RDF.NomeReduzido))
        'Sase
        qry = "select max(" & oTmp._NomeTabelaPCampos & "FK_EncargoSASE) AS FKEncargo, max(" & oTmp._NomeTabelaPCampos & "ModifiedOn) AS ModifON, max(" & oTmp._NomeTabelaPCampos & "ModifiedBy) AS ModifBy "
        ' Same as the Contabilidade query but grouped on FK_EncargoSASE, with the result returned
        ' under the same FKEncargo alias.
        qry &= "from " & oTmp._NomeTabela & " "
        qry &= "where (" & oTmp._NomeTabelaPCampos & "FK_Escola = @IdEscola) and (" & oTmp._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico) "
        qry &= "and (" & oTmp._NomeTabelaPCampos & "CodigoTipoLancamento =@OrigemLancamento) and (" & oTmp._NomeTabelaPCampos & "AlteracaoManual=1) "
        qry &= " group by " & oTmp._NomeTabelaPCampos & "FK_EncargoSASE "
        Dim dtLancRDFSaseModifiBy As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, qry, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("OrigemLancamento", OrigemLancamento.RDF.NomeReduzido))

        '1. CONTABILIDADE
        Dim PK_Encargo As Integer
        Dim NumeroRDF As Integer
        Dim ValorRDF As Double
        Dim ValorLancAutPag As Double
        ' The variables are declared outside the loop and reused, so each one is set again for
        ' every encargo.
        For Each dr As DataRow In oData.Tables(0).Rows
            PK_Encargo = dr.Try("PK_Encargo", 0)
            NumeroRDF = dr.Try("NumeroRDF", 0)
            ValorRDF = dr.Try("ValorTotalComIva", 0.0)

            ' Negative totals are made positive so they compare with the positive debits. For
            ' example, -125.50 becomes 125.50.
            If ValorRDF < 0 Then
                ValorRDF = (-1) * ValorRDF
            End If
            ' Reset per encargo, otherwise debits would carry over from the previous row.
            ValorLancAutPag = 0.0
            ' Sums every RDFAUT row of this encargo. The sort order does not change the sum.
            Dim dataRows() As DataRow = dtLancContab.Select("FK_Encargo = " & PK_Encargo & "", "NumeroLancamento DESC")
            For Each dr_Lanc As DataRow In dataRows
                ValorLancAutPag += dr_Lanc.Try("ValorDebito", 0.0)
            Next

            ' A zero sum means no matching RDFAUT entry, and that case is not reported. Otherwise
            ' both values are rounded to two places before comparing. Example: RDF 125.50 with
            ' debits 100.00 and 25.50 gives 125.50 and passes, while debits 100.00 and 20.00 give
            ' 120.00 and are reported.
            If ValorLancAutPag = 0 Then
                'não existe qualquer lançamento do tipo RDFAut
            ElseIf UtilService.Arredonda(ValorRDF, 2) = UtilService.Arredonda(ValorLancAutPag, 2) Then
                'valores são iguais
            Else
                'Valores divergem- Obter ultima alterção

                Dim mensagemValidadorInfo As String = "RDF: " & ValorRDF & " ; Autorização: " & ValorLancAutPag & " "

                ' Looks up the manual-change row through the FKEncargo alias. When there is none,
                ' the message carries only the two values.
                Dim _dataRIf() As DataRow = dtLancRDFContabModifiBy.Select("FKEncargo = " & PK_Encargo & "")
                If Not _dataRIf Is Nothing AndAlso _dataRIf.Count > 0 Then
                    ' Try supplies 1900-01-01 and an empty name as the fallbacks.
                    Dim ModifON As DateTime = _dataRIf(0).Try("ModifON", New DateTime(1900, 1, 1, 0, 0, 0))
                    Dim ModifBy As String = _dataRIf(0).Try("ModifBY", "")
                    ' Change info is appended only when ModifBy does not contain "I9_". An empty
                    ' name passes this test, so only the date appears inside the brackets.
                    If Not ModifBy.Contains("I9_") Then
                        mensagemValidadorInfo &= " (" & ModifON & " » " & ModifBy & ")"
                    End If
                End If


                ' The description names the RDF number and its source, and the message holds both
                ' amounts plus any change info.
                lRetvalue.Add(New DTOValidadorDadosGerais(PK_Encargo, "RDF Nº " & NumeroRDF & " (Contabilidade)", mensagemValidadorInfo))
            End If
        Next

        '2. SASE
        For Each dr As DataRow In dtAse.Rows
            ' SASE encargos are read with the same column names as the Contabilidade rows and are
            ' compared against dtLancSase, whose FK_Encargo holds the SASE key.
            PK_Encargo = dr.Try("PK_Encargo", 0)
            NumeroRDF = dr.Try("NumeroRDF", 0)
            ValorRDF = dr.Try("ValorTotalComIva", 0.0)

            If ValorRDF < 0 Then
                ValorRDF = (-1) * ValorRDF
            End If
            ValorLancAutPag = 0.0
            ' Only SASE RDFAUT entries are summed here, so a Contabilidade entry with the same
            ' numeric key is never mixed in.
            Dim dataRows() As DataRow = dtLancSase.Select("FK_Encargo = " & PK_Encargo & "", "NumeroLancamento DESC")
            For Each dr_Lanc As DataRow In dataRows
                ValorLancAutPag += dr_Lanc.Try("ValorDebito", 0.0)
            Next

            ' Same decision rule as for Contabilidade: a zero sum is skipped, and equal values
            ' after rounding to two places are accepted.
            If ValorLancAutPag = 0 Then
                'não existe qualquer lançamento do tipo RDFAut
            ElseIf UtilService.Arredonda(ValorRDF, 2) = UtilService.Arredonda(ValorLancAutPag, 2) Then
                'valores são iguais
            Else
                'Valores divergem- Obter ultima alterção

                Dim mensagemValidadorInfo As String = "RDF: " & ValorRDF & " ; Autorização: " & ValorLancAutPag & " "

                ' Change info comes from the SASE manual-change table, matched on the SASE encargo
                ' key.
                Dim _dataRIf() As DataRow = dtLancRDFSaseModifiBy.Select("FKEncargo = " & PK_Encargo & "")
                If Not _dataRIf Is Nothing AndAlso _dataRIf.Count > 0 Then
                    Dim ModifON As DateTime = _dataRIf(0).Try("ModifON", New DateTime(1900, 1, 1, 0, 0, 0))
                    Dim ModifBy As String = _dataRIf(0).Try("ModifBY", "")
                    If Not ModifBy.Contains("I9_") Then
                        mensagemValidadorInfo &= " (" & ModifON & " » " & ModifBy & ")"
                    End If
                End If


                ' After both loops the list is sorted by PK_Registo, so Contabilidade and Sase
                ' warnings end up ordered by key rather than grouped by source.
                lRetvalue.Add(New DTOValidadorDadosGerais(PK_Encargo, "RDF Nº " & NumeroRDF & " (Sase)", mensagemValidadorInfo))
            End If
        Next
        '---------------------------------------------------------------------

        Return lRetvalue.OrderBy(Function(x) x.PK_Registo).ToList
    End Function

End Class
End Namespace
