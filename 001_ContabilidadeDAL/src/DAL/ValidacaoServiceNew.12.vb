' Runs data-consistency checks for one school and one fiscal year, each returning a list of
' DTOValidadorDadosGerais entries that carry a record key, a short code label and a message. Each
' check builds SQL text and runs it through Q on the accounting connection. When the caller's ASE
' flag is set, a second pass runs against the SASE connection or service. The checks cover needs
' lists that have movement but no authorization date, commitment totals that differ from their POC
' postings, and folio or classification mismatches between commitments and needs lists. The checks
' share no state, so they can be called in any order and their results merged.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.EstruturaOrganicaFuncional
Imports InovarDal
Imports InovarServices
Imports System.Linq
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Validacoes

Imports i9.Services

Namespace DAL
Partial Public Class ValidacaoServiceNew

    ''' <summary>
    ''' Reports needs lists that have no authorization date but are already referenced by live
    ''' postings of the RELNEC or RELNECENCERR origins. It first collects the referenced list keys
    ''' from the postings, then queries the lists without a date and keeps only those keys. The
    ''' accounting lists and the SASE lists are handled in separate passes.
    ''' </summary>
    Public Function Check_RelNecComMovimentosSemDataAutorizacao(AnoEconomico As Integer, IdEscola As Integer, UsaASE As Boolean) As List(Of DTOValidadorDadosGerais)

        Dim lstError As New List(Of DTOValidadorDadosGerais)

        ' The posting table is chosen per fiscal year, and _NomeTabelaPCampos is prefixed to every
        ' column name so the same SQL text fits whichever table comes back.
        Dim TabelaLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Keys returned for postings linked to either needs-list column go into the NOT IN at the
        ' end of the query. Together with the AnulacaoDePK_LancamentoPOC IS NULL filter, this
        ' keeps those postings from counting as movement.
        Dim HashRecibosTerceiro = UtilsSNCService.GetLPKsAnulacoesLancPoc(AnoEconomico, "((" + TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidade > 0) OR (" + TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidadeSASE > 0))")

        Dim strSQL = "SELECT DISTINCT " + TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidade, "
        strSQL += TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidadeSASE "
        strSQL += "FROM " + TabelaLancPOC._NomeTabela + " "
        ' The year, school and origin conditions are grouped in one parenthesis so they combine
        ' with AND against the link and reversal filters that follow.
        strSQL += "WHERE (" + TabelaLancPOC._NomeTabelaPCampos + "AnoEconomico = @AnoEconomico AND " + TabelaLancPOC._NomeTabelaPCampos + "FK_Escola =@IdEscola "
        strSQL += "AND " + TabelaLancPOC._NomeTabelaPCampos + "CodigoTipoLancamento  IN (@OrigemLancamento1,@OrigemLancamento2)) "
        strSQL += "AND ((" + TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidade > 0 OR " + TabelaLancPOC._NomeTabelaPCampos + "FK_RelacaoNecessidadeSASE > 0)) "
        strSQL += "AND (" + TabelaLancPOC._NomeTabelaPCampos + "AnulacaoDePK_LancamentoPOC IS NULL) AND (" + TabelaLancPOC._NomeTabelaPCampos + "PK_LancamentoPOC NOT IN " + UtilService.BuildIN(HashRecibosTerceiro, "") + ") "

        ' Q takes the first parameter on its own and the rest as an array, so the names must match
        ' the @ placeholders in strSQL exactly.
        Dim dtRelNec = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                        {
                            Parameter(Of Integer)("IdEscola", IdEscola),
                            Parameter(Of String)("OrigemLancamento1", OrigemLancamento.RELNEC.NomeReduzido),
                            Parameter(Of String)("OrigemLancamento2", OrigemLancamento.RELNECENCERR.NomeReduzido)
                        })

        ' With no qualifying postings, no list can be flagged, so both list queries are skipped.
        If dtRelNec.Rows.Count = 0 Then Return lstError

        ' Both dictionaries work only as lookup sets, with key equal to value. The later loops
        ' call ContainsKey to tell whether a list was used by a posting.
        Dim dicRNs_PKContab_Autorizado As New Dictionary(Of Integer, Integer)
        Dim drRNs_PKContab_Autorizados = dtRelNec.Select("FK_RelacaoNecessidade > 0")
        If drRNs_PKContab_Autorizados IsNot Nothing AndAlso drRNs_PKContab_Autorizados.Count > 0 Then
            ' Distinct is needed before ToDictionary, which throws on a repeated key. For example,
            ' DISTINCT rows (5,0) and (5,7) both carry list 5 in this column, but only one 5
            ' reaches the dictionary.
            Dim lstPKRelNec As List(Of Integer) = drRNs_PKContab_Autorizados.Distinct("FK_RelacaoNecessidade")
            dicRNs_PKContab_Autorizado = lstPKRelNec.ToDictionary(Function(x) x, Function(y) y)
        End If

        Dim dicRNs_PKSASE_Autorizado As New Dictionary(Of Integer, Integer)
        Dim drRNs_PKSASE_Autorizados = dtRelNec.Select("FK_RelacaoNecessidadeSASE > 0")
        If drRNs_PKSASE_Autorizados IsNot Nothing AndAlso drRNs_PKSASE_Autorizados.Count > 0 Then
            ' This builds the same lookup for the SASE link column. Its values are SASE-side keys,
            ' so they are only compared with keys read from the SASE database below.
            Dim lstPKRelNecSASE As List(Of Integer) = drRNs_PKSASE_Autorizados.Distinct("FK_RelacaoNecessidadeSASE")
            dicRNs_PKSASE_Autorizado = lstPKRelNecSASE.ToDictionary(Function(x) x, Function(y) y)
        End If

        ' The inner join with the value lines keeps only lists that have at least one value line,
        ' and DISTINCT collapses the repeats that the join creates. The WHERE clause is appended
        ' as text after BuildSqlStatement.
        strSQL = DALContab.DB.Select("DISTINCT " + DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao,
                           DALContab.M_RelacaoNecessidades.Columns.DataRelacao) _
                   .From(DALContab.M_RelacaoNecessidades.Schema) _
                   .InnerJoin(DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn) _
                   .BuildSqlStatement()

        ' ISNULL turns a missing date into the empty comparison value, so a list with a NULL
        ' authorization date matches.
        strSQL += "WHERE ISNULL(" + DALContab.M_RelacaoNecessidades.Columns.DataAutorizacao + ",'')='' "
        strSQL += "AND " + DALContab.M_RelacaoNecessidades.Columns.AnoEconomico + "=@AnoEconomico "
        strSQL += "AND " + DALContab.M_RelacaoNecessidades.Columns.FK_Escola + "=@IdEscola "
        ' Lists with a SASE link are left out here. A NULL link counts as 0, so lists holding
        ' NULL or 0 are checked. SASE lists are checked in their own database further down.
        strSQL += "AND ISNULL(" + DALContab.M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE + ",0)=0 "

        ' dtRelNec is reused, so from here on the posting rows are no longer available. Only the
        ' dictionaries built above carry that information forward.
        dtRelNec = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
                                                                                     {Parameter(Of Integer)("IdEscola", IdEscola)})

        For Each dataRelacaoNecessidades As DataRow In dtRelNec.Rows
            ' A row with no readable key yields 0. Only keys greater than 0 were put in the
            ' lookup, so such a row is never reported.
            Dim PkRelNec As Integer = dataRelacaoNecessidades.Try(DALContab.M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)

            If Not dicRNs_PKContab_Autorizado.ContainsKey(PkRelNec) Then Continue For
            Dim CodigoRN As Integer = dataRelacaoNecessidades.Try(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
            Dim DataRN As Date = dataRelacaoNecessidades.Try(Of Date)(DALContab.M_RelacaoNecessidades.Columns.DataRelacao, New Date(1900, 1, 1))

            ' The code label shows the list number, not its key. The key goes into the DTO as the
            ' record identifier.
            Dim CodigoError As String = "Rel.Nec. Nº{0}".FormatWith(CodigoRN)
            Dim MsgError As String = "Sem data de autorização"

            lstError.Add(New DTOValidadorDadosGerais(PkRelNec, CodigoError, MsgError))
        Next

        ' This pass runs only when the caller says SASE is in use. Without it, lists referenced
        ' through FK_RelacaoNecessidadeSASE are never reported, because the accounting pass above
        ' excludes them.
        If UsaASE Then

            strSQL = InovarDal.DALSASE.DB.Select("DISTINCT " + InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, InovarDal.DALSASE.RelacaoNecessidade.Columns.Numero,
                           InovarDal.DALSASE.RelacaoNecessidade.Columns.DataRelacao) _
                   .From(InovarDal.DALSASE.RelacaoNecessidade.Schema) _
                   .InnerJoin(InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn) _
                   .BuildSqlStatement()

            ' No SASE-link filter is applied here, since these rows are the SASE lists themselves.
            strSQL += "WHERE ISNULL(" + InovarDal.DALSASE.RelacaoNecessidade.Columns.DataAutorizacao + ",'')='' "
            strSQL += "AND " + InovarDal.DALSASE.RelacaoNecessidade.Columns.AnoEconomico + "=@AnoEconomico "
            strSQL += "AND " + InovarDal.DALSASE.RelacaoNecessidade.Columns.Fk_Escola + "=@IdEscola "

            dtRelNec = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSQL, Parameter(Of Integer)("AnoEconomico", AnoEconomico), _
                                                                                         {Parameter(Of Integer)("IdEscola", IdEscola)})

            For Each drNec As DataRow In dtRelNec.Rows
                Dim PkRelNec As Integer = drNec.Try(InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)

                ' The lookup uses the set built from FK_RelacaoNecessidadeSASE, because postings
                ' store the SASE list key in that column.
                If Not dicRNs_PKSASE_Autorizado.ContainsKey(PkRelNec) Then Continue For
                Dim DataRN As Date = drNec.Try(Of Date)(InovarDal.DALSASE.RelacaoNecessidade.Columns.DataRelacao, New Date(1900, 1, 1))
                Dim CodigoRN As Integer = drNec.Try(InovarDal.DALSASE.RelacaoNecessidade.Columns.Numero, 0)
                Dim CodigoError As String = "Rel.Nec. Nº{0}".FormatWith(CodigoRN)
                Dim MsgError As String = "Sem data de autorização (SASE)"

                lstError.Add(New DTOValidadorDadosGerais(PkRelNec, CodigoError, MsgError))
            Next

        End If

        Return lstError

    End Function

    ''' <summary>
    ''' Compares each live RDF or RDFRELNEC posting on the selected accounts with the VAT-inclusive
    ''' total of the commitment it points to. A posting on an accounting commitment is checked
    ''' against EncargosService. Otherwise, a posting on a SASE commitment is checked against the
    ''' SASE service. Commitments whose keys are in the caller's transitioned sets are skipped.
    ''' </summary>
    Public Function Check_ValoresDoCompromissoDiferenteDoPOC(AnoEconomico As Integer, IdEscola As Integer, TemASE As Boolean,
                                                             hashPkEncargosTransitados As HashSet(Of Integer),
                                                             hashPkEncargosTransitadosASE As HashSet(Of Integer)) As List(Of DTOValidadorDadosGerais)

        Dim lstError As New List(Of DTOValidadorDadosGerais)

        Dim TabelaLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim strSQL As String

        strSQL = "SELECT " + TabelaLancPOC._NomeTabelaPCampos + "FK_Encargo, " + TabelaLancPOC._NomeTabelaPCampos + "FK_EncargoSASE, "
        ' The posting's net value is debit minus credit, rounded in SQL. For example, debit
        ' 123.456 and credit 0 give 123.46. Each row is compared on its own, not summed per
        ' commitment.
        strSQL += "ROUND(" + TabelaLancPOC._NomeTabelaPCampos + "ValorDebito - " + TabelaLancPOC._NomeTabelaPCampos + "ValorCredito,2) AS TotalLanc,"
        strSQL += TabelaLancPOC._NomeTabelaPCampos + "DescricaoLancamento, " + TabelaLancPOC._NomeTabelaPCampos + "NumeroLancamento, " + TabelaLancPOC._NomeTabelaPCampos + "PK_LancamentoPOC "
        strSQL += "FROM " + TabelaLancPOC._NomeTabela + "  "
        strSQL += "WHERE " + TabelaLancPOC._NomeTabelaPCampos + "AnoEconomico =@AnoEconomico "
        strSQL += "AND (" + TabelaLancPOC._NomeTabelaPCampos + "FK_Encargo >0 OR " + TabelaLancPOC._NomeTabelaPCampos + "FK_EncargoSASE >0) "
        strSQL += "AND " + TabelaLancPOC._NomeTabelaPCampos + "AnulacaoDePK_LancamentoPOC IS NULL "

        'Nota: precisa-se tirar os RDG, porque os lançamento de RDG estão na classe económica 0151111 e esta dá problemas. E não é a única
        If AnoEconomico < 2018 Then
            ' LEFT(...,3) tests the first three characters of the account code. For instance, an
            ' account starting with 025 matches from 2018 on but not before.
            strSQL += "AND LEFT(" + TabelaLancPOC._NomeTabelaPCampos + "ContaPOC,3) IN ('026','219') "
        Else
            strSQL += "AND LEFT(" + TabelaLancPOC._NomeTabelaPCampos + "ContaPOC,3) IN ('025','219') "
        End If

        strSQL += "AND " + TabelaLancPOC._NomeTabelaPCampos + "CodigoTipoLancamento IN(@OrigemLancamento1,@OrigemLancamento2) "
        strSQL += "AND " + TabelaLancPOC._NomeTabelaPCampos + "FK_Escola =@IdEscola"

        Dim dtLancPOC = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                    {
                    Parameter(Of String)("OrigemLancamento1", OrigemLancamento.RDFRELNEC.NomeReduzido),
                    Parameter(Of String)("OrigemLancamento2", OrigemLancamento.RDF.NomeReduzido),
                    Parameter(Of Integer)("IdEscola", IdEscola)
                    })

        ' Reversal-related rows are removed in memory after the query, so the empty check below
        ' comes after this step. A table emptied by the removal returns no errors.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancPOC, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

        If dtLancPOC.Rows.Count = 0 Then Return lstError

        Dim lstPKEncargos = dtLancPOC.Distinct("FK_Encargo").ToList()
        Dim lstPKEncargosSASE = dtLancPOC.Distinct("FK_EncargoSASE").ToList()

        Dim dicEncargos As New Dictionary(Of Integer, DALDTOs.DTOEncargo)
        Dim dicEncargosSASE As New Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTOEncargo)

        ' The service calls run only when there are keys to look up. ToDictionary then indexes the
        ' results by PK_Encargo for the per-row lookups.
        If lstPKEncargos.Count > 0 Then
            Dim servEnc As New EncargosService()
            Dim lstEncContab = servEnc.GetEncargo(lstPKEncargos, True)
            dicEncargos = lstEncContab.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)
        End If

        ' Without TemASE the SASE dictionary stays empty. Every posting linked only to a SASE
        ' commitment then falls into the "sem ligação" branch further down.
        If lstPKEncargosSASE.Count > 0 And TemASE Then
            Dim servEncASE As New InovarServices.SASE.EncargosService()
            Dim lstEncSASE = servEncASE.GetEncargo(IdEscola, lstPKEncargosSASE)
            dicEncargosSASE = lstEncSASE.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)
        End If

        For Each drLancPoc As DataRow In dtLancPOC.Rows
            Dim PK_Encargo As Integer = drLancPoc.Try("FK_Encargo", 0)
            Dim PK_EncargoASE As Integer = drLancPoc.Try("FK_EncargoSASE", 0)

            'Se o referido registo já foi transitado, não haverá ligação aos valores do POC, pois estes foram zerados/anulados
            If hashPkEncargosTransitados.Contains(PK_Encargo) Then
                Continue For
            Else
                If hashPkEncargosTransitadosASE.Contains(PK_EncargoASE) Then
                    Continue For
                End If
            End If

            ' The value is rounded again here, so the compare below works on two-decimal values on
            ' both sides.
            Dim TotalLancPOC As Double = UtilService.Arredonda(drLancPoc.Try("TotalLanc", 0.00), 2)
            Dim NumeroLancamento As Integer = drLancPoc.Try("NumeroLancamento", 0)
            Dim DescricaoLanc As String = drLancPoc.Try("DescricaoLancamento", "")

            ' An accounting link takes precedence. The SASE link is examined only when FK_Encargo
            ' is 0 or missing.
            If PK_Encargo > 0 Then

                Dim CodigoError As String = ""
                Dim MessageError As String = ""

                If dicEncargos.ContainsKey(PK_Encargo) Then

                    Dim itemEnc = dicEncargos(PK_Encargo)
                    Dim TotalEncargo = itemEnc.Valor_TotalComIva

                    ' Both sides are rounded to two decimals before comparing. For example, a
                    ' total of 100.004 and a posting of 100.00 pass, but 100.00 against 99.99 is
                    ' reported.
                    If Not UtilService.Arredonda(TotalEncargo, 2) = UtilService.Arredonda(TotalLancPOC, 2) Then
                        ' The label uses the RDF number when it is non-zero and otherwise the
                        ' commitment number. An extra-budget commitment replaces either with its
                        ' own label.
                        CodigoError = If(itemEnc.Numero_RDF <> 0, "RDF N. {0}".FormatWith(itemEnc.Numero_RDF), "COMP N. {0}".FormatWith(itemEnc.Numero_Compromisso))
                        If itemEnc._ExtraOrcamental Then
                            CodigoError = "Extra Orc. N. {0}".FormatWith(itemEnc.Numero_Compromisso)
                        End If
                        MessageError = "O total do compromisso ({0}) é diferente do total dos lançamentos ({1})".FormatWith(TotalEncargo, TotalLancPOC)
                        lstError.Add(New DTOValidadorDadosGerais(PK_Encargo, CodigoError, MessageError))
                    End If

                Else
                    ' The posting points at a commitment key that the service did not return. The
                    ' posting number and description identify it instead.
                    CodigoError = "Nº Lanc.{0}".FormatWith(NumeroLancamento)
                    MessageError = "Lançamento com a descrição {0} sem ligação a nenhum compromisso".FormatWith(DescricaoLanc)
                    lstError.Add(New DTOValidadorDadosGerais(PK_Encargo, CodigoError, MessageError))
                End If
            Else
                If PK_EncargoASE > 0 Then
                    Dim CodigoError As String = ""
                    Dim MessageError As String = ""

                    ' This branch mirrors the accounting branch, but uses the SASE DTO's property
                    ' names and prefixes the message with (SASE).
                    If dicEncargosSASE.ContainsKey(PK_EncargoASE) Then
                        Dim itemEnc = dicEncargosSASE(PK_EncargoASE)
                        Dim TotalEncargo = itemEnc.Valor_TotalComIva

                        If Not UtilService.Arredonda(TotalEncargo, 2) = UtilService.Arredonda(TotalLancPOC, 2) Then
                            CodigoError = If(itemEnc.Numero_RDF <> 0, "RDF N. {0}".FormatWith(itemEnc.Numero_RDF), "COMP N. {0}".FormatWith(itemEnc.NumeroCompromisso))
                            If itemEnc.ExtraOrcamental Then
                                CodigoError = "Extra Orc. N. {0}".FormatWith(itemEnc.NumeroCompromisso)
                            End If
                            MessageError = "(SASE) O total do compromisso ({0}) é diferente do total dos lançamentos ({1})".FormatWith(TotalEncargo, TotalLancPOC)
                            lstError.Add(New DTOValidadorDadosGerais(PK_EncargoASE, CodigoError, MessageError))
                        End If
                    Else
                        CodigoError = "Nº Lanc.{0}".FormatWith(NumeroLancamento)
                        MessageError = "Lançamento com a descrição {0} sem ligação a nenhum compromisso".FormatWith(DescricaoLanc)
                        lstError.Add(New DTOValidadorDadosGerais(PK_EncargoASE, CodigoError, MessageError))
                    End If
                End If
            End If
        Next

        Return lstError

    End Function
    ''' <summary>
    ''' Concatenates the accounting results with the ASE results. The ASE query runs only when
    ''' TemASE is set.
    ''' </summary>
    Public Function CheckFolioDiferenteEntreRN_Compromisso(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim lst As New List(Of DTOValidadorDadosGerais)
        lst.AddRange(CheckFolioDiferenteEntreRN_Compromisso_Contab(IdEscola, AnoEconomico))
        If TemASE Then lst.AddRange(CheckFolioDiferenteEntreRN_Compromisso_ASE(IdEscola, AnoEconomico))
        Return lst
    End Function
    ''' <summary>
    ''' Follows commitment, commitment product, link row, needs-list value and needs list, and
    ''' reports pairs whose folio or economic classification differ. Rows tied to SASE on either the
    ''' commitment or the list are excluded.
    ''' </summary>
    Public Function CheckFolioDiferenteEntreRN_Compromisso_Contab(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstError As New List(Of DTOValidadorDadosGerais)

        '1. tratar os encargos que estão ligados a relações de necessidades
        Dim strSQL = "SELECT DISTINCT " + DALContab.M_Encargo.PK_EncargoColumn.QualifiedName + "," + DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName + ","
        strSQL += DALContab.M_Encargo.FK_FolioColumn.QualifiedName + " AS 'FkFolioEnc'," + DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName + " AS 'FkFolioRN',"
        strSQL += DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName + " AS 'FkClassifEnc'," + DALContab.M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName + " AS 'FkClassifRN',"
        strSQL += DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName + "," + DALContab.M_Encargo.NumeroRDFColumn.QualifiedName + ","
        strSQL += DALContab.M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName + " "
        strSQL += "FROM " + DALContab.Tables.M_Encargo + " INNER JOIN " + DALContab.Tables.M_EncargoProduto + " "
        strSQL += "ON " + DALContab.M_EncargoProduto.FK_EncargoColumn.QualifiedName + "=" + DALContab.M_Encargo.PK_EncargoColumn.QualifiedName + " "
        strSQL += "INNER JOIN " + DALContab.Tables.M_EncargoProdutoRelNecessidadesValor + " "
        strSQL += "ON " + DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName + "=" + DALContab.M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName + " "
        strSQL += "INNER JOIN " + DALContab.Tables.M_RelacaoNecessidadesValores + " "
        strSQL += "ON " + DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName + "=" + DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName + " "
        strSQL += "INNER JOIN " + DALContab.Tables.M_RelacaoNecessidades + " ON " + DALContab.M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName + "=" + DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName + " "
        strSQL += "WHERE " + DALContab.M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName + "=@AnoEconomico AND " + DALContab.M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName + "=@IdEscola "
        ' ISNULL(...,0)=0 treats a NULL SASE link like 0, so only records with no SASE link are
        ' kept.
        strSQL += "AND ISNULL(" + DALContab.M_Encargo.FK_EncargoSASEColumn.QualifiedName + ",0)=0 AND ISNULL(" + DALContab.M_RelacaoNecessidades.FK_RelacaoNecessidadeSASEColumn.QualifiedName + ",0)=0 "
        ' With SQL's NULL rules, a NULL folio or classification on either side makes that <>
        ' unknown. Such a pair is reported only if the other comparison is true.
        strSQL += "AND (" + DALContab.M_Encargo.FK_FolioColumn.QualifiedName + "<>" + DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName + " OR " + DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName + "<>" + DALContab.M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName + ") "

        Dim dtEncargos = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter() {
                                    Parameter(Of Integer)("IdEscola", IdEscola)
                            })

        ' DISTINCT covers every selected column, so one commitment can produce several entries
        ' when it differs from more than one list or value line.
        For Each drEncargos As DataRow In dtEncargos.Rows
            Dim PkEncargo As Integer = drEncargos.Try(DALContab.M_Encargo.Columns.PK_Encargo, 0)
            Dim NumeroCompromisso As Integer = drEncargos.Try(DALContab.M_Encargo.Columns.NumeroCompromisso, 0)
            Dim NumeroRDF As Integer = drEncargos.Try(DALContab.M_Encargo.Columns.NumeroRDF, 0)
            Dim CodigoRN As Integer = drEncargos.Try(DALContab.M_RelacaoNecessidades.Columns.NumeroRelacao, 0)

            Dim CodigoError As String = "Nº Comp.{0}".FormatWith(NumeroCompromisso)
            Dim MsgError As String = "Nº Comp.{0}, NºRDF {1}, com Folio diferente da RN Nº{2}".FormatWith(NumeroCompromisso, NumeroRDF, CodigoRN)
            lstError.Add(New DTOValidadorDadosGerais(PkEncargo, CodigoError, MsgError))
        Next

        Return lstError

    End Function


End Class

End Namespace
