' Stands in for SNCValidacoesService, the 2018+ (SNC) validation checks service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports DALSASE = InovarDal.DALSASE

Namespace DAL
    ''' <summary>
    ''' Each public Check_ method runs one validation for a school and year over the SNC postings
    ''' table and returns the offending items, either as DTOValidadorDadosGerais messages or as
    ''' posting DTOs built by ContasService.BuildDTOLancamentoPOC. Most follow the same path:
    ''' GetLancamentos narrows the year's postings with a fixed SQL condition, GetEncargos /
    ''' GetEncargosSASE or GetValoresRelNec load the school's documents once, GetEncargoDoLancamento
    ''' or DataTable.Select pairs each posting with its document, and PartesConta splits the posted
    ''' account for comparison. The helpers hold no state between calls, so the checks can be called
    ''' in any order.
    ''' </summary>
    Public Class SNCValidacoesService

#Region "Auxiliares"

        ''' <summary>
        ''' The year's postings (not annulments, and without the postings annulled later) that meet Condicao,
        ''' as the ValidacaoService checks read them. Condicao is built from constant text only; {T} is the table prefix.
        ''' </summary>
        Private Function GetLancamentos(Ano As Integer, Condicao As String, Optional IdEscola As Integer = 0) As DataTable
            ' The postings table depends on the year. _NomeTabela names it in FROM and
            ' _NomeTabelaPCampos prefixes every column, so the same condition text works for any
            ' year's table.
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            Dim StrSql As String = "SELECT " & Tab._NomeTabela & ".* FROM " & Tab._NomeTabela & " "
            StrSql &= "WHERE (" & Tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            ' The school filter is added only for a positive IdEscola. With the default 0, every
            ' school's postings of the year come back; the Compromissos and Relações checks then
            ' keep only the postings whose commitment or needs list is found among the school's
            ' rows.
            If IdEscola > 0 Then StrSql &= "AND (" & Tab._NomeTabelaPCampos & "FK_Escola = @IdEscola) "
            ' Every {T} becomes the column prefix. For example, "{T}FK_Encargo > 0" turns into the
            ' prefixed FK_Encargo column compared with 0. Condicao is wrapped in brackets so its
            ' own OR terms cannot escape the AND chain.
            StrSql &= "AND (" & Condicao.Replace("{T}", Tab._NomeTabelaPCampos) & ") "
            ' Ordering by entry number keeps the rows of one entry together, in the order that the
            ' grouping checks and the generated messages list them.
            StrSql &= "ORDER BY " & Tab._NomeTabelaPCampos & "NumeroLancamento "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", Ano), SQL.Parameter("IdEscola", IdEscola))
            ' This must run after the query. It removes the postings that an annulment points at,
            ' which the SQL alone cannot exclude.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CondicaoWhere)
            Return Dt
        End Function

        ''' <summary>
        ''' The school's budget commitments of the year (not extra-budget, not reversed) with number, value,
        ''' classification, funding source and activity, as Check_EncargoCabimentoContaPocDiferenteClassif reads them.
        ''' </summary>
        Private Function GetEncargos(IdEscola As Integer, Ano As Integer) As DataTable
            ' NumeroRDF and ValorTotalComIva keep their column names. The classification, funding
            ' source and activity are aliased to FKClassif, Classif, NumFonteFinanciamento and
            ' NumAtividade, which GetEncargosSASE reproduces so that the checks read either table
            ' with the same names.
            Dim StrSql As String = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & ", " & M_Encargo.NumeroRDFColumn.QualifiedName & ", " & M_Encargo.ValorTotalComIvaColumn.QualifiedName & ", "
            StrSql &= M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif, " & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif, "
            StrSql &= D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS NumFonteFinanciamento, " & D_Atividade.NumAtividadeColumn.QualifiedName & " AS NumAtividade "
            ' LEFT OUTER JOINs keep commitments that have no classification or folio. Their joined
            ' columns come back empty, and checks such as
            ' Check_EncargoCabimentoContaPocDiferenteClassif then skip them through FKClassif = 0.
            StrSql &= "FROM " & Tables.M_Encargo & " LEFT OUTER JOIN " & Tables.D_ClassificacaoEconomica & " ON " & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
            StrSql &= "LEFT OUTER JOIN " & Tables.D_Folio & " ON " & M_Encargo.FK_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " "
            StrSql &= "LEFT OUTER JOIN " & Tables.D_FonteFinanciamento & " ON " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            StrSql &= "LEFT OUTER JOIN " & Tables.D_Atividade & " ON " & D_Folio.FK_AtividadeColumn.QualifiedName & " = " & D_Atividade.PK_AtividadeColumn.QualifiedName & " "
            StrSql &= "WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
            ' ISNULL(...,0) = 0 treats a null flag or key the same as 0. A commitment is kept when
            ' it is not marked extra-budget and has no FK_EncargoEstornado.
            StrSql &= "AND (ISNULL(" & M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) AND (ISNULL(" & M_Encargo.FK_EncargoEstornadoColumn.QualifiedName & ",0) = 0) "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", Ano), SQL.Parameter("IdEscola", IdEscola))
            Dt.UnNullify()
            Return Dt
        End Function

        ''' <summary>
        ''' The same commitment columns read from the SASE database (aliased to the GetEncargos names).
        ''' </summary>
        Private Function GetEncargosSASE(IdEscola As Integer, Ano As Integer) As DataTable
            ' The SASE key is aliased to PK_Encargo, so GetEncargoDoLancamento can run the same
            ' "PK_Encargo = n" filter on this table as on the Edu one.
            Dim StrSql As String = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & " AS PK_Encargo, " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & ", "
            StrSql &= DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif, " & DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS Classif, "
            ' Funding source and activity are read straight from the SASE Encargo columns, with no
            ' folio joins, under the GetEncargos aliases.
            StrSql &= DALSASE.Encargo.FfColumn.QualifiedName & " AS NumFonteFinanciamento, " & DALSASE.Encargo.AtividadeColumn.QualifiedName & " AS NumAtividade "
            StrSql &= "FROM " & DALSASE.Tables.Encargo & " "
            StrSql &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IdEscola) "
            StrSql &= "AND (ISNULL(" & DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "
            ' The query goes through the SASE provider connection, not the Contabilidade one used
            ' by the other queries.
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.Parameter("AnoEconomico", Ano), SQL.Parameter("IdEscola", IdEscola))
            Dt.UnNullify()
            Return Dt
        End Function

        ''' <summary>
        ''' The commitment row of a posting (its FK_Encargo in Edu, else its FK_EncargoSASE in Sase), or Nothing.
        ''' </summary>
        Private Shared Function GetEncargoDoLancamento(Row As DataRow, DtEdu As DataTable, DtSase As DataTable, ByRef Sase As Boolean) As DataRow
            ' The posting's two commitment keys are read with 0 as the fallback, so a missing or
            ' empty key counts as "no link".
            Dim PkEdu As Integer = Row.Try("FK_Encargo", 0)
            Dim PkSase As Integer = Row.Try("FK_EncargoSASE", 0)
            ' Sase is set from the Edu key alone, before any lookup. It is True whenever
            ' FK_Encargo is 0, even when the method then returns Nothing. Callers only use it
            ' after checking that the returned row is not Nothing.
            Sase = (PkEdu = 0)
            Dim Rows() As DataRow
            ' The Edu link takes precedence. A posting that carries both keys is matched only in
            ' DtEdu, and its SASE key is ignored.
            If PkEdu > 0 Then
                Rows = DtEdu.Select("PK_Encargo = " & PkEdu)
            ElseIf PkSase > 0 AndAlso DtSase IsNot Nothing AndAlso DtSase.Columns.Contains("PK_Encargo") Then
                Rows = DtSase.Select("PK_Encargo = " & PkSase)
            Else
                Return Nothing
            End If
            ' Only the first match is used. For example, FK_Encargo = 0 with FK_EncargoSASE = 57
            ' searches DtSase for PK_Encargo = 57 and returns that row with Sase = True.
            Return If(Rows.Length > 0, Rows(0), Nothing)
        End Function

        ''' <summary>
        ''' The parts of an SNC account "CONTA#FF_ATIV_CLASSIF_TIPOFOLIO" (MapeadorPOC_Oficial.BuildContaPoc):
        ''' the account without dots, then FF, activity, classification and folio type ("" where absent).
        ''' </summary>
        Private Shared Function PartesConta(ContaPOC As String) As String()
            ' There are always five slots: account, FF, activity, classification, folio type.
            ' Missing parts stay "", so callers can index any slot without a length check.
            Dim Res As String() = {"", "", "", "", ""}
            ' A Nothing account is treated as "". Split then still yields one element, so
            ' Partes(0) exists.
            Dim Partes As String() = Split(If(ContaPOC, ""), "#")
            Res(0) = Partes(0).Replace(".", "")
            If Partes.Length > 1 Then
                ' Segments after the first "#" are split on "_". For example,
                ' "0252.01#111_22_03.01_A" gives {"025201", "111", "22", "03.01", "A"}. Segments
                ' past the fourth are dropped, and text after a second "#" is ignored.
                Dim Seg As String() = Split(Partes(1), "_")
                For i As Integer = 0 To Math.Min(Seg.Length, 4) - 1
                    Res(i + 1) = Seg(i)
                Next
            End If
            Return Res
        End Function

        ''' <summary>
        ''' Builds the " (Lanc.: number - date)" suffix appended to messages. 1900-01-01 is the
        ''' fallback when the row has no date.
        ''' </summary>
        Private Shared Function TextoLancamento(Row As DataRow) As String
            Return " (Lanc.: " & Row.Try("NumeroLancamento", 0) & " - " & Row.Try("DataLancamento", New DateTime(1900, 1, 1)).To_ddmmyyyy_ZeroPadded & ")"
        End Function

        ''' <summary>
        ''' Builds the RDF label; " (SASE)" marks commitments resolved from the SASE table.
        ''' </summary>
        Private Shared Function TextoRDF(Enc As DataRow, Sase As Boolean) As String
            Return "RDF Nº " & Enc.Try("NumeroRDF", "0") & If(Sase, " (SASE)", "")
        End Function

        ''' <summary>
        ''' Maps each account key returned by ContasService.GetContas to its description. This is
        ''' the lookup that BuildDTOLancamentoPOC receives.
        ''' </summary>
        Private Function GetDcContas(IdEscola As Integer, Ano As Integer) As Dictionary(Of String, String)
            Return New ContasService().GetContas(IdEscola, False, Ano).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        End Function

#End Region

#Region "Compromissos"

        ''' <summary>
        ''' Commitment postings on the wrong side: RDFRELNEC credit on 0252 or debit on 0261, RDF credit on 0262,
        ''' debit on 0271, credit on classes 6/4/3 or debit on class 2 (ValidacaoService.Check_CompromissosComLancamentosPOCInvalidos
        ''' over the SNC accounts). Carried-over commitments (the two key sets) are left out.
        ''' </summary>
        Public Function Check_CompromissosComLancamentosPOCInvalidos(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, hashPkEncargosTransitados As HashSet(Of Integer), hashPkEncargosTransitadosASE As HashSet(Of Integer)) As List(Of DTOValidadorDadosGerais)
            ' Holds one message per offending posting line, not per commitment. A commitment with
            ' two wrong lines yields two entries.
            Dim Res As New List(Of DTOValidadorDadosGerais)
            Dim Cond As String = "(({T}FK_Encargo <> 0) OR ({T}FK_EncargoSASE <> 0)) AND ("
            Cond &= "({T}CodigoTipoLancamento = 'RDFRELNEC' AND LEFT({T}ContaPOC,4) = '0252' AND {T}ValorCredito <> 0) OR "
            Cond &= "({T}CodigoTipoLancamento = 'RDFRELNEC' AND LEFT({T}ContaPOC,4) = '0261' AND {T}ValorDebito <> 0) OR "
            Cond &= "({T}CodigoTipoLancamento = 'RDF' AND LEFT({T}ContaPOC,4) = '0262' AND {T}ValorCredito <> 0) OR "
            Cond &= "({T}CodigoTipoLancamento = 'RDF' AND LEFT({T}ContaPOC,4) = '0271' AND {T}ValorDebito <> 0) OR "
            Cond &= "({T}CodigoTipoLancamento = 'RDF' AND LEFT({T}ContaPOC,1) IN ('6','4','3') AND {T}ValorCredito <> 0) OR "
            Cond &= "({T}CodigoTipoLancamento = 'RDF' AND LEFT({T}ContaPOC,1) = '2' AND {T}ValorDebito <> 0))"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            ' Returning early avoids the commitment queries when nothing matched.
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IdEscola, AnoEconomico)
            ' Without SASE, DtSase stays Nothing, and SASE-only postings are skipped through
            ' GetEncargoDoLancamento.
            Dim DtSase As DataTable = If(UsaAse, GetEncargosSASE(IdEscola, AnoEconomico), Nothing)

            For Each Row As DataRow In DtLanc.Rows
                Dim PkEdu As Integer = Row.Try("FK_Encargo", 0)
                Dim PkSase As Integer = Row.Try("FK_EncargoSASE", 0)
                ' The Edu set is checked only for postings that have an Edu key.
                If PkEdu > 0 AndAlso hashPkEncargosTransitados IsNot Nothing AndAlso hashPkEncargosTransitados.Contains(PkEdu) Then Continue For
                ' The SASE set is checked only when there is no Edu key, which matches
                ' GetEncargoDoLancamento's precedence.
                If PkEdu = 0 AndAlso hashPkEncargosTransitadosASE IsNot Nothing AndAlso hashPkEncargosTransitadosASE.Contains(PkSase) Then Continue For
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, DtSase, Sase)
                If Enc Is Nothing Then Continue For

                Dim ValorDebito As Double = Row.Try("ValorDebito", 0.0)
                Dim ContaPOC As String = Row.Try("ContaPOC", "")
                ' The message shows the debit when it is non-zero and otherwise the credit. The
                ' SQL guarantees one of the two is non-zero for every matched alternative.
                Dim TextoConta As String = If(ValorDebito <> 0, " (" & ContaPOC & " - Débito: " & ValorDebito & ")", " (" & ContaPOC & " - Crédito: " & Row.Try("ValorCredito", 0.0) & ")")
                ' The reported key belongs to the side the commitment was found on: the SASE key
                ' when Sase is True, otherwise the Edu key.
                Res.Add(New DTOValidadorDadosGerais(If(Sase, PkSase, PkEdu), "RDF Nº " & Enc.Try("NumeroRDF", "0") & TextoLancamento(Row),
                                                    If(Sase, "SASE - ", "Contabilidade - ") & Row.Try("DescricaoLancamento", "") & TextoConta))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Commitments whose RDF supplier account (class 2 credit) differs from the class 2 account their payment
        ''' (FCPRDF / FCPRDFSASE) debits (ValidacaoService.Check_CompromissosComContaFornecedorDiferente with the SNC payment).
        ''' </summary>
        Public Function Check_CompromissosComContaFornecedorDiferente(IDEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            Dim Cond As String = "(({T}FK_Encargo > 0) OR ({T}FK_EncargoSASE > 0)) AND ({T}CodigoTipoLancamento IN ('RDF', 'FCPRDF', 'FCPRDFSASE')) AND (LEFT({T}ContaPOC,2) = '22')"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IDEscola, AnoEconomico)
            Dim DtSase As DataTable = If(UsaSase, GetEncargosSASE(IDEscola, AnoEconomico), Nothing)

            ' Only the RDF credit lines define the supplier account. The payment lines are found
            ' from each of them.
            For Each RowRDF As DataRow In DtLanc.Select("CodigoTipoLancamento = 'RDF' AND ValorCredito <> 0")
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(RowRDF, DtEdu, DtSase, Sase)
                If Enc Is Nothing Then Continue For
                ' A SASE payment is matched by its SASE key together with FK_Encargo = 0. This way
                ' a payment linked to both commitments counts only for the Edu one, the same
                ' precedence GetEncargoDoLancamento uses.
                Dim Filtro As String = If(Sase, "FK_EncargoSASE = " & RowRDF.Try("FK_EncargoSASE", 0) & " AND FK_Encargo = 0", "FK_Encargo = " & RowRDF.Try("FK_Encargo", 0))
                ' The comparison uses only the dotless part before "#". For example,
                ' "22.1.1#111_…" and "2211" count as the same supplier account, whatever their
                ' funding-source segments.
                Dim ContaFornecedor As String = PartesConta(RowRDF.Try("ContaPOC", ""))(0)
                ' Each payment debit on a different account adds its own message. A commitment
                ' with several such payments is therefore reported several times.
                For Each RowPag As DataRow In DtLanc.Select("CodigoTipoLancamento IN ('FCPRDF', 'FCPRDFSASE') AND ValorDebito <> 0 AND " & Filtro)
                    Dim ContaPag As String = PartesConta(RowPag.Try("ContaPOC", ""))(0)
                    If ContaPag <> ContaFornecedor Then
                        Res.Add(New DTOValidadorDadosGerais(Enc.Try("PK_Encargo", 0), TextoRDF(Enc, Sase) & " (" & RowRDF.Try("ContaPOC", "") & ")",
                                                            "Movimento POC (" & RowPag.Try("ContaPOC", "") & ")" & TextoLancamento(RowPag)))
                    End If
                Next
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Commitment (RDFRELNEC 0252/0261) and obligation (RDF 0262/0271) postings whose account differs from the
        ''' official account of the commitment's classification, funding source and activity
        ''' (ValidacaoServiceNew.Check_EncargoCabimentoContaPocDiferenteClassif over the SNC accounts).
        ''' </summary>
        Public Function Check_EncargoCabimentoContaPocDiferenteClassif(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, _DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            ' Only accounts that carry the "#" segments are loaded, because the official account
            ' is keyed by classification, funding source and activity.
            Dim Cond As String = "(({T}FK_Encargo > 0) OR ({T}FK_EncargoSASE > 0)) AND ({T}CodigoTipoLancamento IN ('RDFRELNEC', 'RDF')) AND (LEFT({T}ContaPOC,4) IN ('0252', '0261', '0262', '0271')) AND ({T}ContaPOC LIKE '%#%')"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IdEscola, AnoEconomico)
            Dim DtSase As DataTable = If(UsaAse, GetEncargosSASE(IdEscola, AnoEconomico), Nothing)
            Dim CSrvc As New ContasService
            ' Caches the official account per prefix, classification, FF and activity.
            ' MapeadorPOC_Oficial is called once per combination in the run, not once per posting.
            Dim Oficiais As New Dictionary(Of String, String)

            For Each Row As DataRow In DtLanc.Rows
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, DtSase, Sase)
                ' Commitments without a classification cannot give an official account and are
                ' skipped.
                If Enc Is Nothing OrElse Enc.Try("FKClassif", 0) = 0 Then Continue For
                Dim Conta As String = PartesConta(Row.Try("ContaPOC", ""))(0)
                ' The four-character prefix, for example "0262", selects which of the four
                ' commitment or obligation accounts the official lookup must produce.
                Dim Prefixo As String = Left(Conta, 4)
                Dim Chave As String = Prefixo & "##" & Enc.Try("FKClassif", 0) & "##" & Enc.Try("NumFonteFinanciamento", "") & "##" & Enc.Try("NumAtividade", "")
                If Not Oficiais.ContainsKey(Chave) Then
                    Dim Oficial As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, Enc.Try("FKClassif", 0), Enc.Try("Classif", ""), Enc.Try("NumFonteFinanciamento", ""), Enc.Try("NumAtividade", ""), New List(Of String) From {Prefixo})
                    ' A Nothing result or an empty code is stored as "". Dots are removed so the
                    ' value compares with the dotless Conta from PartesConta.
                    Oficiais.Add(Chave, If(Oficial Is Nothing, "", If(Oficial._CodigoConta, "").Replace(".", "")))
                End If
                ' An empty official account means none could be determined, and the posting is not
                ' reported. Only a known, different account gives a result.
                If Oficiais(Chave) <> "" AndAlso Oficiais(Chave) <> Conta Then Res.Add(CSrvc.BuildDTOLancamentoPOC(_DcContas, Row))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Commitments whose commitment posting (RDFRELNEC on 0252) was made more than once: more than one entry
        ''' number, or a posted total above the commitment value (ValidacaoServiceNew.Check_CompromissosComMovimentosPOCDuplicados_026
        ''' over the SNC account). Carried-over commitments (the two key sets) are left out.
        ''' </summary>
        Public Function Check_CompromissosComMovimentosPOCDuplicados_025(IDEscola As Integer, AnoEconomico As Integer, UsaSase As Boolean, hashPkEncargosTransitados As HashSet(Of Integer), hashPkEncargosTransitadosASE As HashSet(Of Integer)) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            Dim Cond As String = "(({T}FK_Encargo > 0) OR ({T}FK_EncargoSASE > 0)) AND ({T}CodigoTipoLancamento = 'RDFRELNEC') AND (LEFT({T}ContaPOC,4) = '0252')"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IDEscola, AnoEconomico)
            Dim DtSase As DataTable = If(UsaSase, GetEncargosSASE(IDEscola, AnoEconomico), Nothing)
            ' Records which commitments were already evaluated, so each is checked once, on its
            ' first posting. Results do not repeat for commitments with many lines.
            Dim Vistos As New HashSet(Of String)

            For Each Row As DataRow In DtLanc.Rows
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, DtSase, Sase)
                If Enc Is Nothing Then Continue For
                Dim Pk As Integer = Enc.Try("PK_Encargo", 0)
                ' The "S"/"E" prefix keeps the two key ranges apart. Edu commitment 10 and SASE
                ' commitment 10 are then each checked.
                If Not Vistos.Add(If(Sase, "S", "E") & Pk) Then Continue For
                ' The carried-over test comes after the Vistos entry, so a carried-over commitment
                ' is also marked as seen and skipped for its later lines.
                If Not Sase AndAlso hashPkEncargosTransitados IsNot Nothing AndAlso hashPkEncargosTransitados.Contains(Pk) Then Continue For
                If Sase AndAlso hashPkEncargosTransitadosASE IsNot Nothing AndAlso hashPkEncargosTransitadosASE.Contains(Pk) Then Continue For

                Dim Filtro As String = If(Sase, "FK_EncargoSASE = " & Pk & " AND FK_Encargo = 0", "FK_Encargo = " & Pk)
                Dim Linhas() As DataRow = DtLanc.Select(Filtro)
                Dim Numeros = Linhas.Select(Function(x) x.Try("NumeroLancamento", 0)).Distinct.ToList
                ' The posted amount is the sum of debit minus credit over those lines, rounded to
                ' cents.
                Dim MontantePoc As Double = UtilService.Arredonda(Linhas.Sum(Function(x) x.Try("ValorDebito", 0.0) - x.Try("ValorCredito", 0.0)), 2)
                Dim MontanteCab As Double = UtilService.Arredonda(Enc.Try("ValorTotalComIva", 0.0), 2)
                ' Worked example: a commitment worth 100 posted once as a 120 debit gives 120 >
                ' 100 and is reported. Two 100 debits in entries 5 and 6 give two numbers and are
                ' reported, even though the sum is 200 either way. One entry of 100 passes.
                If Numeros.Count > 1 OrElse MontantePoc > MontanteCab Then
                    Res.Add(New DTOValidadorDadosGerais(Pk, TextoRDF(Enc, Sase), "Compromisso: " & MontanteCab & " ; Movimentos 025 (" & String.Join(", ", Numeros) & "): " & MontantePoc))
                End If
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Postings of commitments without RDF (NumeroRDF = 0) on expense (6), supplier (22) or obligation (0262/0271)
        ''' accounts (ValidacaoServiceNew.Check_CompromissosSemRDF_MovimentaramContasRDF over the SNC accounts).
        ''' </summary>
        Public Function Check_CompromissosSemRDF_MovimentaramContasRDF(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            ' Unlike most checks here, there is no posting-type filter. Any commitment-linked line
            ' on 6, 22, 0262 or 0271 is loaded.
            Dim Cond As String = "(({T}FK_Encargo > 0) OR ({T}FK_EncargoSASE > 0)) AND ((LEFT({T}ContaPOC,1) = '6') OR (LEFT({T}ContaPOC,2) = '22') OR (LEFT({T}ContaPOC,4) IN ('0262', '0271')))"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IdEscola, AnoEconomico)
            ' SASE commitments are looked up through the M_Encargo rows that carry them, not the
            ' SASE database. Only their NumeroRDF is needed here.
            Dim DtSase As DataTable = GetEncargosSASEDoEdu(IdEscola, AnoEconomico)
            Dim CSrvc As New ContasService
            ' Account descriptions are loaded only after the early return, and only when there are
            ' postings to report.
            Dim DcContas = GetDcContas(IdEscola, AnoEconomico)
            For Each Row As DataRow In DtLanc.Rows
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, DtSase, Sase)
                ' Only commitments whose NumeroRDF is 0 qualify. A found commitment with any RDF
                ' number is skipped.
                If Enc Is Nothing OrElse Enc.Try("NumeroRDF", 0) <> 0 Then Continue For
                Res.Add(CSrvc.BuildDTOLancamentoPOC(DcContas, Row))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' The M_Encargo rows that carry a SASE commitment, keyed by that SASE key (as the SASE half of
        ''' ValidacaoServiceNew.Check_CompromissosSemRDF_MovimentaramContasRDF joins them).
        ''' </summary>
        Private Function GetEncargosSASEDoEdu(IdEscola As Integer, Ano As Integer) As DataTable
            ' The SASE key is aliased to PK_Encargo so GetEncargoDoLancamento can search this
            ' table as its DtSase.
            Dim StrSql As String = "SELECT " & M_Encargo.FK_EncargoSASEColumn.QualifiedName & " AS PK_Encargo, " & M_Encargo.NumeroRDFColumn.QualifiedName & " "
            ' Only rows with a positive SASE key are returned, which keeps the PK_Encargo alias
            ' free of zeros.
            StrSql &= "FROM " & Tables.M_Encargo & " WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_Encargo.FK_EncargoSASEColumn.QualifiedName & " > 0) "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", Ano), SQL.Parameter("IdEscola", IdEscola))
            Dt.UnNullify()
            Return Dt
        End Function

        ''' <summary>
        ''' Commitment postings (RDFRELNEC on 025/026) whose funding source in the account differs from the
        ''' commitment's folio funding source (ValidacaoServiceNew.Check_CompromissosComFFDiferenteContaPOC for SNC).
        ''' </summary>
        Public Function Check_CompromissosComFFDiferenteConta(IDEscola As Integer, AnoEconomico As Integer, DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            Dim Cond As String = "({T}FK_Encargo > 0) AND ({T}CodigoTipoLancamento = 'RDFRELNEC') AND (LEFT({T}ContaPOC,3) IN ('025', '026')) AND ({T}ContaPOC LIKE '%#%')"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IDEscola, AnoEconomico)
            Dim CSrvc As New ContasService
            For Each Row As DataRow In DtLanc.Rows
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, Nothing, Sase)
                If Enc Is Nothing Then Continue For
                ' Slot 1 of PartesConta is the funding-source segment of the account.
                If FFDiferente(PartesConta(Row.Try("ContaPOC", ""))(1), Enc.Try("NumFonteFinanciamento", "")) Then Res.Add(CSrvc.BuildDTOLancamentoPOC(DcContas, Row))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' True when the account's funding source (its first three digits) is not the folio's.
        ''' </summary>
        Private Shared Function FFDiferente(FFConta As String, FFFolio As String) As Boolean
            ' A missing FF on either side counts as "not different", so such postings are never
            ' reported.
            If String.IsNullOrEmpty(FFConta) OrElse String.IsNullOrEmpty(FFFolio) Then Return False
            ' The folio FF is left-padded to three characters before both sides are cut to three.
            ' For example, account "311" against folio "11" compares "311" with "011" and is
            ' reported. "1234" against "123" compares equal.
            Return Left(FFConta, 3) <> Left(FFFolio.PadLeft(3, "0"c), 3)
        End Function

        ''' <summary>
        ''' Commitment payments (FCPRDF / FCPRDFSASE on 0272/0281) whose economic classification in the account
        ''' differs from the commitment's classification (the payment side of Check_EncargoCabimentoContaPocDiferenteClassif).
        ''' </summary>
        Public Function Check_PagamentosEncargosClassifDifLancamentos(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, _DcContas As Dictionary(Of String, String)) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            ' Only payment lines with account segments are loaded, because the classification is
            ' read from the fourth segment.
            Dim Cond As String = "(({T}FK_Encargo > 0) OR ({T}FK_EncargoSASE > 0)) AND ({T}CodigoTipoLancamento IN ('FCPRDF', 'FCPRDFSASE')) AND (LEFT({T}ContaPOC,4) IN ('0272', '0281')) AND ({T}ContaPOC LIKE '%#%')"
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, Cond)
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtEdu As DataTable = GetEncargos(IdEscola, AnoEconomico)
            Dim DtSase As DataTable = If(UsaAse, GetEncargosSASE(IdEscola, AnoEconomico), Nothing)
            For Each Row As DataRow In DtLanc.Rows
                Dim Sase As Boolean
                Dim Enc As DataRow = GetEncargoDoLancamento(Row, DtEdu, DtSase, Sase)
                If Enc Is Nothing Then Continue For
                ' Slot 3 is the classification segment. Its dots are removed so that "02.01.02"
                ' and "020102" compare equal.
                Dim ClassifConta As String = PartesConta(Row.Try("ContaPOC", ""))(3).Replace(".", "")
                Dim ClassifEnc As String = Enc.Try("Classif", "").Replace(".", "")
                ' If either classification is empty, the posting is not reported, so accounts
                ' without that segment and commitments without a classification pass.
                If ClassifConta = "" OrElse ClassifEnc = "" OrElse ClassifConta = ClassifEnc Then Continue For
                Res.Add(New DTOValidadorDadosGerais(Enc.Try("PK_Encargo", 0), TextoRDF(Enc, Sase) & TextoLancamento(Row),
                                                    "Compromisso (" & Enc.Try("Classif", "") & ") » Pagamento (" & Row.Try("ContaPOC", "") & ")"))
            Next
            Return Res
        End Function

#End Region

#Region "Relações de necessidades"

        ''' <summary>
        ''' The school's authorised needs-list value lines with classification, funding source and activity, as
        ''' ValidacaoServiceNew.Check_RelacaoNecContasDiferenteLancamentosPOC reads them.
        ''' </summary>
        Private Function GetValoresRelNec(IdEscola As Integer, Ano As Integer) As DataTable
            ' One row per authorised value line, so a needs list appears once per line, with its
            ' PK_RelacaoNecessidades repeated. FF and Atividade are the alias names the two
            ' needs-list checks read.
            Dim StrSql As String = "SELECT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & ", "
            StrSql &= M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif, " & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif, "
            StrSql &= D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF, " & D_Atividade.NumAtividadeColumn.QualifiedName & " AS Atividade "
            StrSql &= "FROM " & Tables.M_RelacaoNecessidades & " INNER JOIN " & Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " "
            ' INNER JOINs drop value lines that lack a classification, a folio, a folio funding
            ' source or an activity. Those lines take no part in either check.
            StrSql &= "INNER JOIN " & Tables.D_ClassificacaoEconomica & " ON " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " "
            StrSql &= "INNER JOIN " & Tables.D_Folio & " ON " & D_Folio.PK_FolioColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName & " "
            StrSql &= "INNER JOIN " & Tables.D_FonteFinanciamento & " ON " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " = " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " "
            StrSql &= "INNER JOIN " & Tables.D_Atividade & " ON " & D_Atividade.PK_AtividadeColumn.QualifiedName & " = " & D_Folio.FK_AtividadeColumn.QualifiedName & " "
            ' Only authorised lists, with a DataAutorizacao, and authorised, non-zero lines are
            ' kept.
            StrSql &= "WHERE " & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IdEscola AND " & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico AND " & M_RelacaoNecessidades.Columns.DataAutorizacao & " IS NOT NULL "
            StrSql &= "AND " & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & " = 1 AND " & M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & " <> 0 "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", Ano))
            Dt.UnNullify()
            Return Dt
        End Function

        ''' <summary>
        ''' Needs-list postings (RELNEC) on budget accounts that match none of the official accounts of the needs
        ''' list's authorised lines (ValidacaoServiceNew.Check_RelacaoNecContasDiferenteLancamentosPOC for SNC);
        ''' a non-conforming needs list gives all of its postings.
        ''' </summary>
        Public Function Check_RelacaoNecContasDiferenteLancamentos(IdEscola As Integer, AnoEconomico As Integer, UsaAse As Boolean, _DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, "({T}FK_RelacaoNecessidade > 0) AND ({T}CodigoTipoLancamento = 'RELNEC') AND (LEFT({T}ContaPOC,2) = '02')")
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtValores As DataTable = GetValoresRelNec(IdEscola, AnoEconomico)
            Dim CSrvc As New ContasService
            Dim Oficiais As New Dictionary(Of String, String)

            ' Works per needs list rather than per posting, because one mismatch marks the whole
            ' list.
            For Each PkRN As Integer In DtLanc.Distinct("FK_RelacaoNecessidade")
                Dim Valores() As DataRow = DtValores.Select("PK_RelacaoNecessidades = " & PkRN)
                ' A needs list with no authorised line here is neither verified nor reported.
                If Valores.Length = 0 Then Continue For
                Dim Linhas() As DataRow = DtLanc.Select("FK_RelacaoNecessidade = " & PkRN)
                Dim Errada As Boolean = False
                For Each Linha As DataRow In Linhas
                    Dim Conta As String = PartesConta(Linha.Try("ContaPOC", ""))(0)
                    Dim Prefixo As String = Left(Conta, 4)
                    Dim Encontrada As Boolean = False
                    For Each V As DataRow In Valores
                        Dim Chave As String = Prefixo & "##" & V.Try("FKClassif", 0) & "##" & V.Try("FF", "") & "##" & V.Try("Atividade", "")
                        If Not Oficiais.ContainsKey(Chave) Then
                            Dim Oficial As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, V.Try("FKClassif", 0), V.Try("Classif", ""), V.Try("FF", ""), V.Try("Atividade", ""), New List(Of String) From {Prefixo})
                            Oficiais.Add(Chave, If(Oficial Is Nothing, "", If(Oficial._CodigoConta, "").Replace(".", "")))
                        End If
                        If Oficiais(Chave) = "" OrElse Oficiais(Chave) = Conta Then Encontrada = True : Exit For
                    Next
                    ' The first posting with no matching line marks the list, and the remaining
                    ' postings are not checked.
                    If Not Encontrada Then Errada = True : Exit For
                Next
                ' Worked example: lines with official accounts 025201 and 025202, and postings on
                ' 025201 and 025299. 025299 matches neither, so both postings of the list are
                ' returned.
                If Errada Then
                    For Each Linha As DataRow In Linhas
                        Res.Add(CSrvc.BuildDTOLancamentoPOC(_DcContas, Linha))
                    Next
                End If
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Needs-list postings (RELNEC) whose funding source in the account is none of the funding sources of the
        ''' needs list's authorised lines (ValidacaoServiceNew.Check_RelNecessidadesComFFDiferenteContaPOC for SNC).
        ''' </summary>
        Public Function Check_RelNecessidadesComFFDiferenteConta(IDEscola As Integer, AnoEconomico As Integer, DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            ' Unlike the previous check, there is no 02 prefix. Any RELNEC posting with account
            ' segments is checked.
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, "({T}FK_RelacaoNecessidade > 0) AND ({T}CodigoTipoLancamento = 'RELNEC') AND ({T}ContaPOC LIKE '%#%')")
            If DtLanc.Rows.Count = 0 Then Return Res

            Dim DtValores As DataTable = GetValoresRelNec(IDEscola, AnoEconomico)
            Dim CSrvc As New ContasService
            For Each Row As DataRow In DtLanc.Rows
                Dim Valores() As DataRow = DtValores.Select("PK_RelacaoNecessidades = " & Row.Try("FK_RelacaoNecessidade", 0))
                If Valores.Length = 0 Then Continue For
                Dim FFConta As String = PartesConta(Row.Try("ContaPOC", ""))(1)
                ' The posting is reported only if its FF differs from every line's FF. Because
                ' FFDiferente is False on empty values, a posting without an FF segment is never
                ' reported.
                If Valores.All(Function(v) FFDiferente(FFConta, v.Try("FF", ""))) Then Res.Add(CSrvc.BuildDTOLancamentoPOC(DcContas, Row))
            Next
            Return Res
        End Function

#End Region

#Region "Folha de cofre, requisições e receitas"

        ''' <summary>
        ''' Funds-request entries in the cash sheet (FCREQMATE / FCREQPES) on FF 123 or 129 that also hold lines on
        ''' another funding source than 123, 129 or 000 (the case "MovimentosReqFundosFFDiferente123_129" of ValidacaoService).
        ''' </summary>
        Public Function Check_EntradaReqFundosComFFDiferente(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            ' This check passes the school, so the SQL itself limits the postings to IDEscola.
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, "({T}CodigoTipoLancamento IN ('FCREQMATE', 'FCREQPES')) AND ({T}ContaPOC LIKE '%#%')", IDEscola)
            Dim FFs123_129 As New List(Of String) From {Left(FFService.GetFF_123(AnoEconomico), 3), Left(FFService.GetFF_129(AnoEconomico), 3)}
            ' Groups by type and number. FCREQMATE 12 and FCREQPES 12 are separate entries.
            For Each Entrada In DtLanc.Rows.Cast(Of DataRow).GroupBy(Function(x) x.Try("CodigoTipoLancamento", "") & "##" & x.Try("NumeroLancamento", 0))
                ' Collects the distinct non-empty FF prefixes used by the entry's lines.
                Dim FFs = Entrada.Select(Function(x) Left(PartesConta(x.Try("ContaPOC", ""))(1), 3)).Where(Function(x) x <> "").Distinct.ToList
                If Not FFs.Any(Function(x) FFs123_129.Contains(x)) Then Continue For
                ' Lines on 000 are not counted as another funding source.
                Dim Outras = FFs.Where(Function(x) Not FFs123_129.Contains(x) AndAlso x <> "000").ToList
                If Outras.Count = 0 Then Continue For
                Dim Row As DataRow = Entrada.First
                ' Takes whichever request key is set. For example, material 12 and personnel 0
                ' give 12; with both 0 the key is 0.
                Dim Pk As Integer = Math.Max(Row.Try("FK_ReqFundosMaterial", 0), Row.Try("FK_ReqFundosPessoal", 0))
                Res.Add(New DTOValidadorDadosGerais(Pk, "Lanc. Nº " & Row.Try("NumeroLancamento", 0) & TextoLancamento(Row),
                                                    Row.Try("DescricaoLancamento", "") & " (FF " & String.Join(", ", FFs) & ")"))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Material funds requests and balance-refund guides in the cash sheet (FCREQMATE / FCGUIASREPSALDO) whose
        ''' entry, on a funding source that SNCFolhaCofreService gives the 07 (double budgeting) pair (121, 288, 282, 243),
        ''' has no line on a 07 account (0715 / 07913).
        ''' </summary>
        Public Function Check_ReqMaterialGuiaRSAcres_07(AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            ' No school parameter exists, so the groups cover every school's postings of the year.
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, "{T}CodigoTipoLancamento IN ('FCREQMATE', 'FCGUIASREPSALDO')")
            Dim CSrvc As New ContasService
            Dim DcContas As New Dictionary(Of String, String)
            ' These are the prefixes of the four funding sources that require the 07 pair, for the
            ' given year.
            Dim FFsDuploCabimento As New List(Of String) From {Left(FFService.GetFF_121(AnoEconomico), 3), Left(FFService.GetFF_288(AnoEconomico), 3), Left(FFService.GetFF_282(AnoEconomico), 3), Left(FFService.GetFF_243(AnoEconomico), 3)}
            For Each Chave In DtLanc.Rows.Cast(Of DataRow).GroupBy(Function(x) x.Try("CodigoTipoLancamento", "") & "##" & x.Try("NumeroLancamento", 0))
                ' A group qualifies when at least one line's FF segment starts with one of those
                ' prefixes.
                If Not Chave.Any(Function(x) FFsDuploCabimento.Contains(Left(PartesConta(x.Try("ContaPOC", ""))(1), 3))) Then Continue For
                ' Tests the raw account text, so "0715…", "07913…" and a dotted "07.…" all count
                ' as a 07 line.
                If Chave.Any(Function(x) x.Try("ContaPOC", "").StartsWith("07")) Then Continue For
                ' Every line of the failing entry is returned, not just the lines on the
                ' qualifying FF.
                For Each Row As DataRow In Chave
                    Res.Add(CSrvc.BuildDTOLancamentoPOC(DcContas, Row))
                Next
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Payroll payments in the cash sheet (FCPAGFOLHASV) whose debited total differs from what the payroll
        ''' registration (FOLHASV) credited on the same accounts; returns the payment's lines.
        ''' </summary>
        Public Function Check_DiferencaPagamentoFolhaVencNaFolhaCofre(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Res As New List(Of DTOLancamentoContaPOC)
            ' Registrations and payments of the payroll are loaded together and separated per
            ' payroll by the Select calls below.
            Dim DtLanc As DataTable = GetLancamentos(AnoEconomico, "({T}FK_FolhaVencimentos > 0) AND ({T}CodigoTipoLancamento IN ('FOLHASV', 'FCPAGFOLHASV'))", IDEscola)
            If DtLanc.Rows.Count = 0 Then Return Res
            Dim CSrvc As New ContasService
            Dim DcContas = GetDcContas(IDEscola, AnoEconomico)
            For Each PkFolha As Integer In DtLanc.Distinct("FK_FolhaVencimentos")
                ' A payroll without a payment debit is not checked.
                Dim Pagamento() As DataRow = DtLanc.Select("FK_FolhaVencimentos = " & PkFolha & " AND CodigoTipoLancamento = 'FCPAGFOLHASV' AND ValorDebito <> 0")
                If Pagamento.Length = 0 Then Continue For
                ' Only the accounts the payment debits are compared. The account text is compared
                ' whole, segments included.
                Dim Contas = Pagamento.Select(Function(x) x.Try("ContaPOC", "")).Distinct.ToList
                Dim Registo() As DataRow = DtLanc.Select("FK_FolhaVencimentos = " & PkFolha & " AND CodigoTipoLancamento = 'FOLHASV'")
                Dim ValorPago As Double = UtilService.Arredonda(Pagamento.Sum(Function(x) x.Try("ValorDebito", 0.0)), 2)
                ' Worked example: payment debits 500 and 200 on two accounts, so 700 is paid. The
                ' registration credits 500 and 180 on those accounts, plus other credits
                ' elsewhere, so 680 is registered. The two differ, and the payroll is reported.
                Dim ValorRegistado As Double = UtilService.Arredonda(Registo.Where(Function(x) Contas.Contains(x.Try("ContaPOC", ""))).Sum(Function(x) x.Try("ValorCredito", 0.0)), 2)
                If ValorPago <> ValorRegistado Then
                    ' All payment lines are returned, including credits, not only the debits that
                    ' were summed.
                    For Each Row As DataRow In DtLanc.Select("FK_FolhaVencimentos = " & PkFolha & " AND CodigoTipoLancamento = 'FCPAGFOLHASV'")
                        Res.Add(CSrvc.BuildDTOLancamentoPOC(DcContas, Row))
                    Next
                End If
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Uncollected revenues (column 5 of a cash sheet) whose debit sits on an account other than 2 or 7 while
        ''' the cash sheet credits a 21 account (the first pass of ValidacaoService.Check_ContaTerceirosReceitas).
        ''' </summary>
        Public Function Check_ContaTerceirosReceitas(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim StrSql As String = "SELECT " & Tab._NomeTabelaPCampos & "PK_LancamentoPOC, " & Tab._NomeTabelaPCampos & "DataLancamento, " & Tab._NomeTabelaPCampos & "NumeroLancamento, " & Tab._NomeTabelaPCampos & "DescricaoLancamento, "
            ' P_1 is a second copy of the postings table. Its ContaPOC is returned as ContaPOCFC
            ' for the message.
            StrSql &= Tab._NomeTabelaPCampos & "ContaPOC, " & M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", P_1.ContaPOC AS ContaPOCFC "
            StrSql &= "FROM " & Tab._NomeTabela & " INNER JOIN " & Tables.M_ReceitasNaoCobradas & " ON " & Tab._NomeTabelaPCampos & "FK_ReceitaNaoCobrada = " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & " "
            ' Joins each revenue posting to the postings of its cash sheet. There is one result
            ' row per pairing with a 21 line of that cash sheet.
            StrSql &= "INNER JOIN " & Tab._NomeTabela & " AS P_1 ON " & M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " = P_1.FK_FolhaCofre "
            StrSql &= "WHERE (" & Tab._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (" & Tab._NomeTabelaPCampos & "ValorDebito > 0) "
            StrSql &= "AND (" & M_ReceitasNaoCobradas.NumeroColunaFolhaCofreColumn.QualifiedName & " = 5) AND (" & M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " > 0) AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            ' Keeps revenue debits outside classes 2 and 7 whose cash sheet has a line on a 21
            ' account.
            StrSql &= "AND (LEFT(" & Tab._NomeTabelaPCampos & "ContaPOC,1) NOT IN ('2', '7')) AND (LEFT(P_1.ContaPOC,2) = '21') "
            StrSql &= "ORDER BY " & M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
            ' Removes the annulled revenue postings that the SQL could not exclude. It runs on the
            ' RECEITANAOCOBRADA posting type.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RECEITANAOCOBRADA")
            For Each Row As DataRow In Dt.Rows
                ' The message shows the revenue account without dots or segments, and the
                ' cash-sheet account as posted.
                Dim Conta As String = PartesConta(Row.Try("ContaPOC", ""))(0)
                Res.Add(New DTOValidadorDadosGerais(Row.Try("PK_ReceitaNaoCobrada", 0), "Receita NC Nº " & Row.Try("NumeroRecebimento", 0),
                                                    TextoLancamento(Row) & " - " & Row.Try("DescricaoLancamento", "") & ", com conta (" & Conta & ") diferente da folha de cofre (" & Row.Try("ContaPOCFC", "") & ")"))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Uncollected-revenue settlements whose posted debit total differs from the amount collected
        ''' (ValidacaoServiceNew.Check_ReceitasNC_ValorDiferente, with the school as a parameter).
        ''' </summary>
        Public Function Check_ReceitasNC_ValorDiferente(IDEscola As Integer, Ano As Integer) As List(Of DTOValidadorDadosGerais)
            Dim Res As New List(Of DTOValidadorDadosGerais)
            Dim Tab As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            Dim StrSql As String = "SELECT " & Tab._NomeTabelaPCampos & "NumeroLancamento, " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " &
                                M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " & M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ", "
            ' Adding a tiny amount before ROUND makes a sum stored just under a half cent round
            ' up. For example, 10.004999999999 becomes 10.01, not 10.00.
            StrSql &= "ROUND(SUM(" & Tab._NomeTabelaPCampos & "ValorDebito) + 0.00000000001, 2) AS TotalPOC "
            StrSql &= "FROM " & Tab._NomeTabela & " INNER JOIN " & Tables.M_ReceitasNaoCobradas & " ON " & Tab._NomeTabelaPCampos & "FK_ReceitaNaoCobrada = " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & " "
            StrSql &= "WHERE (" & M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_ReceitasNaoCobradas.ReceitaEstornadaColumn.QualifiedName & " = 0) "
            StrSql &= "AND (" & Tab._NomeTabelaPCampos & "CodigoTipoLancamento = 'RECEITANAOCOBRADA') AND (" & Tab._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            StrSql &= "GROUP BY " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & ", " & M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & ", " & M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ", " & Tab._NomeTabelaPCampos & "NumeroLancamento "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("Ano", Ano), SQL.Parameter("IdEscola", IDEscola))
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(Dt, Ano, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RECEITANAOCOBRADA")
            ' The rows are per entry number, so they are added up per receipt before the comparison.
            Dim DcTotalPOC As New Dictionary(Of Integer, Double)
            ' First pass: sums the per-entry totals left after removal into one total per receipt.
            For Each Row As DataRow In Dt.Rows
                Dim Pk As Integer = Row.Try("PK_ReceitaNaoCobrada", 0)
                DcTotalPOC(Pk) = If(DcTotalPOC.ContainsKey(Pk), DcTotalPOC(Pk), 0.0) + Row.Try("TotalPOC", 0.0)
            Next
            ' Second pass: compares each receipt once, on its first row.
            For Each Row As DataRow In Dt.Rows
                Dim Pk As Integer = Row.Try("PK_ReceitaNaoCobrada", 0)
                If Not DcTotalPOC.ContainsKey(Pk) Then Continue For
                Dim Montante As Double = UtilService.Arredonda(Row.Try("MontanteCobrado", 0.0), 2)
                Dim TotalPOC As Double = UtilService.Arredonda(DcTotalPOC(Pk), 2)
                DcTotalPOC.Remove(Pk)
                ' Worked example: collected 150, entries 31 (100) and 44 (50). Both remaining
                ' gives 150, so nothing is reported. If 44 was removed as annulled, the total is
                ' 100, and "Valor Liq: 150 ; Valor POC: 100" is reported. Receipts with no posting
                ' do not appear at all.
                If Montante = TotalPOC Then Continue For
                Res.Add(New DTOValidadorDadosGerais(Row.Try("PK_ReceitaNaoCobrada", 0), "Liquidação Nº " & Row.Try("NumeroRecebimento", 0), "Valor Liq:  " & Montante & " ; Valor POC: " & TotalPOC))
            Next
            Return Res
        End Function

#End Region

    End Class
End Namespace
