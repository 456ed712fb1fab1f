' Runs validation checks for one school and economic year that compare commitment (encargo)
' records with related data. Each check returns a list of DTOValidadorDadosGerais items, each
' carrying an ID, a title and a detail text. The checks build SQL text against the accounting
' database and, where a SASE flag is passed, repeat the same work against the SASE database
' through its own connection. The first check finds commitments whose folio or economic
' classification differs from the linked needs relation. The second asks EncargosService whether
' each paid commitment is on a treasury sheet, and the third parses RDF numbers out of treasury
' sheet descriptions and reports those with no matching commitment.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarDal
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.EncargosService

Namespace DAL
Partial Public Class ValidadorService


#Region "Check Documentos Ativos Classificação Diferente"


    ''' <summary>
    ''' Verifica Se os Encargos Têm Relação Necessidades Ativos Com Fólios Ou Classificações Económicas DIferentes
    ''' </summary>
    Private Function Check_EncargosRelNecFFAtivClassifInvalidas(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        ' Runs up to four queries in a fixed order: accounting folios, accounting classifications,
        ' then SASE folios and SASE classifications when UsaSase is set. All results go into one
        ' list, so accounting items always come before SASE ones, and an encargo with both a folio
        ' and a classification mismatch is reported twice, once per query.
        Dim lstItens = New List(Of DTOValidadorDadosGerais)
        Dim sSQL As String = ""
        Dim dt As New DataTable
        ' Caches of ID to display text shared by the accounting and SASE passes, so each folio or
        ' classification record is loaded at most once per call; an ID first met in the accounting
        ' pass is reused as is when SASE returns the same ID.
        Dim dicFolios As New Dictionary(Of Integer, String)
        Dim dicClassificacoes As New Dictionary(Of Integer, String)

        ' Funciona com Número de RDF nullable ou não, ou seja, pode ou não ter associação com Inovar Sase
        ' Por isso primeiro apura-se os que têm associação e depois os que não têm

        ' Busca dos Compromissos - Folhas
        sSQL = DALContab.DB.Select("DISTINCT " + DALContab.M_Encargo.Columns.PK_Encargo,
                                    DALContab.M_Encargo.Columns.NumeroCompromisso,
                                    DALContab.M_Encargo.FK_FolioColumn.QualifiedName + " AS IDFolioComp ",
                                    DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName + " AS IDFolioRelNec ",
                                    DALContab.M_Encargo.NumeroRDFColumn.QualifiedName).From(DALContab.M_Encargo.Schema).
                                    InnerJoin(DALContab.M_EncargoProduto.FK_EncargoColumn, DALContab.M_Encargo.PK_EncargoColumn).
                                    InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, DALContab.M_EncargoProduto.PK_EncargoProdutoColumn).
                                    InnerJoin(DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn).
                                    BuildSqlStatement()
        ' Appended to the statement built above: school and year go in as parameters, zero-valued
        ' commitments are left out, and only rows where the commitment's folio differs from the
        ' folio on the linked needs-value row are kept. Under SQL comparison rules a NULL on
        ' either side makes "<>" unknown, so rows with a missing folio are not returned. DISTINCT
        ' collapses repeated product lines, but an encargo linked to needs rows with two different
        ' folios still yields two rows.
        sSQL += "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IDEscola) " &
                 "AND (" & DALContab.M_Encargo.Columns.AnoEconomico & " = @AnoCivil) " &
                 "AND (" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) " &
                 "AND (" & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " <> " & DALContab.M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName & ") "
        ' Highest RDF numbers come first, and the list keeps that order within each query.
        sSQL += "ORDER BY " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " DESC "
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                   sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                   SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))

        ' Each column is read with 0 passed to dr.Try as the fallback value.
        For Each dr As DataRow In dt.Rows
            Dim iIDEncargo As Integer = dr.Try("PK_Encargo", 0)
            Dim iNumeroCompromisso As Integer = dr.Try("NumeroCompromisso", 0)
            Dim iNumeroRDF As Integer = dr.Try("NumeroRDF", 0)
            Dim iIDFolioComp As Integer = dr.Try("IDFolioComp", 0)
            Dim iIDFolioRelNec As Integer = dr.Try("IDFolioRelNec", 0)

            ' Only positive IDs are loaded, so an ID of 0 never reaches D_Folio; the ContainsKey
            ' test keeps Add from throwing on a key already cached.
            If Not dicFolios.ContainsKey(iIDFolioComp) AndAlso iIDFolioComp > 0 Then
                Dim oFolio = New D_Folio(iIDFolioComp)
                dicFolios.Add(iIDFolioComp, "Fólio " & oFolio.TipoFolio)
            End If
            If Not dicFolios.ContainsKey(iIDFolioRelNec) AndAlso iIDFolioRelNec > 0 Then
                Dim oFolio = New D_Folio(iIDFolioRelNec)
                dicFolios.Add(iIDFolioRelNec, "Fólio " & oFolio.TipoFolio)
            End If

            ' Labels start empty, so a zero or uncached folio shows as blank after its arrow, e.g.
            ' "Compromisso » Fólio <type> ; Rel. Nec. » ".
            Dim sTipoFolioComp As String = ""
            Dim sTipoFolioRelNec As String = ""
            If dicFolios.ContainsKey(iIDFolioComp) Then
                sTipoFolioComp = dicFolios(iIDFolioComp)
            End If
            If dicFolios.ContainsKey(iIDFolioRelNec) Then
                sTipoFolioRelNec = dicFolios(iIDFolioRelNec)
            End If
            ' Item keyed by the encargo ID; for commitment 15 with RDF 230 the title reads "Número
            ' Compromisso : 15 (RDF : 230)", and the detail puts the commitment's label before the
            ' needs relation's.
            lstItens.Add(New DTOValidadorDadosGerais(iIDEncargo, "Número Compromisso : " & iNumeroCompromisso & " (RDF : " & iNumeroRDF & ")", "Compromisso » " & sTipoFolioComp & " ; Rel. Nec. » " & sTipoFolioRelNec & ""))
        Next

        ' Busca dos Compromissos - Classificação Económica

        sSQL = DALContab.DB.Select("DISTINCT " + DALContab.M_Encargo.Columns.PK_Encargo,
                                    DALContab.M_Encargo.Columns.NumeroCompromisso,
                                    DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName + " AS IDClassifComp ",
                                    DALContab.M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName + " AS IDClassifRelNec ",
                                    DALContab.M_Encargo.NumeroRDFColumn.QualifiedName).From(DALContab.M_Encargo.Schema).
                                    InnerJoin(DALContab.M_EncargoProduto.FK_EncargoColumn, DALContab.M_Encargo.PK_EncargoColumn).
                                    InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, DALContab.M_EncargoProduto.PK_EncargoProdutoColumn).
                                    InnerJoin(DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn).
                                    BuildSqlStatement()
        ' Same filters and NULL behaviour as the folio query, but the mismatch test compares
        ' economic classification IDs.
        sSQL += "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IDEscola) " &
                 "AND (" & DALContab.M_Encargo.Columns.AnoEconomico & " = @AnoCivil) " &
                 "AND (" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) " &
                 "AND (" & DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " <> " & DALContab.M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ") "
        sSQL += "ORDER BY " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " DESC "
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                   sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                   SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))

        For Each dr As DataRow In dt.Rows
            Dim iIDEncargo As Integer = dr.Try("PK_Encargo", 0)
            Dim iNumeroCompromisso As Integer = dr.Try("NumeroCompromisso", 0)
            Dim iNumeroRDF As Integer = dr.Try("NumeroRDF", 0)
            Dim iIDClassifComp As Integer = dr.Try("IDClassifComp", 0)
            Dim iIDClassifRelNec As Integer = dr.Try("IDClassifRelNec", 0)

            ' Same caching rule as for folios: positive IDs only, loaded once, with the
            ' Classificacao text stored as the label without any prefix.
            If Not dicClassificacoes.ContainsKey(iIDClassifComp) AndAlso iIDClassifComp > 0 Then
                Dim oClassif = New D_ClassificacaoEconomica(iIDClassifComp)
                dicClassificacoes.Add(iIDClassifComp, oClassif.Classificacao)
            End If
            If Not dicClassificacoes.ContainsKey(iIDClassifRelNec) AndAlso iIDClassifRelNec > 0 Then
                Dim oClassif = New D_ClassificacaoEconomica(iIDClassifRelNec)
                dicClassificacoes.Add(iIDClassifRelNec, oClassif.Classificacao)
            End If

            Dim sClassifComp As String = ""
            Dim sClassifRelNec As String = ""
            If dicClassificacoes.ContainsKey(iIDClassifComp) Then
                sClassifComp = dicClassificacoes(iIDClassifComp)
            End If
            If dicClassificacoes.ContainsKey(iIDClassifRelNec) Then
                sClassifRelNec = dicClassificacoes(iIDClassifRelNec)
            End If
            ' Detail reads "Compromisso » <classification> ; Rel. Nec. » <classification>", with
            ' blanks where an ID was zero.
            lstItens.Add(New DTOValidadorDadosGerais(iIDEncargo, "Número Compromisso : " & iNumeroCompromisso & " (RDF : " & iNumeroRDF & ")", "Compromisso » " & sClassifComp & " ; Rel. Nec. » " & sClassifRelNec & ""))
        Next


        ' The SASE joins reach the needs relation through an extra RelacaoNecessidadesProduto
        ' step, and the filter also requires the commitment and the needs relation to share the
        ' same economic year.
        If UsaSase Then
            ' =========================
            ' SASE
            ' =========================

            ' Busca dos Compromissos - Folhas
            sSQL = DALSASE.DB.Select("DISTINCT " + DALSASE.Encargo.Columns.Pk_Encargo,
                                    DALSASE.Encargo.Columns.NumeroRDF,
                                    DALSASE.Encargo.Columns.NumeroDeCompromisso,
                                    DALSASE.Encargo.Fk_FolioColumn.QualifiedName + " AS IDFolioComp ",
                                    DALSASE.RelacaoNecessidade.Fk_FolioColumn.QualifiedName + " AS IDFolioRelNec ",
                                    DALSASE.Encargo.NumeroRDFColumn.QualifiedName).From(DALSASE.Encargo.Schema).
                                    InnerJoin(DALSASE.EncargoProduto.Fk_EncargoColumn, DALSASE.Encargo.Pk_EncargoColumn).
                                    InnerJoin(DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn, DALSASE.EncargoProduto.Pk_EncargoProdutoColumn).
                                    InnerJoin(DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn).
                                    InnerJoin(DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn, DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn).
                                    BuildSqlStatement
            ' Mismatch test on folio IDs; as in the accounting query, rows with a NULL on either
            ' side are not returned.
            sSQL += "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND " &
                    "(" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) AND " &
                    "(" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = " & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & ") AND " &
                    "(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0 ) AND " &
                    "(" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & " <> " & DALSASE.RelacaoNecessidade.Fk_FolioColumn.QualifiedName & ") "
            sSQL += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " DESC "
            ' Runs on the InovarAse connection, not the accounting one, with the same two
            ' parameters.
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                       sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                       SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))

            For Each dr As DataRow In dt.Rows
                Dim iIDEncargo As Integer = dr.Try("PK_Encargo", 0)
                Dim iNumeroCompromisso As Integer = dr.Try("NumerodeCompromisso", 0)
                Dim iNumeroRDF As Integer = dr.Try("NumeroRDF", 0)
                Dim iIDFolioComp As Integer = dr.Try("IDFolioComp", 0)
                Dim iIDFolioRelNec As Integer = dr.Try("IDFolioRelNec", 0)

                ' SASE folio IDs are resolved with the same D_Folio lookup and the same cache as
                ' the accounting pass.
                If Not dicFolios.ContainsKey(iIDFolioComp) AndAlso iIDFolioComp > 0 Then
                    Dim oFolio = New D_Folio(iIDFolioComp)
                    dicFolios.Add(iIDFolioComp, "Fólio " & oFolio.TipoFolio)
                End If
                If Not dicFolios.ContainsKey(iIDFolioRelNec) AndAlso iIDFolioRelNec > 0 Then
                    Dim oFolio = New D_Folio(iIDFolioRelNec)
                    dicFolios.Add(iIDFolioRelNec, "Fólio " & oFolio.TipoFolio)
                End If

                Dim sTipoFolioComp As String = ""
                Dim sTipoFolioRelNec As String = ""
                If dicFolios.ContainsKey(iIDFolioComp) Then
                    sTipoFolioComp = dicFolios(iIDFolioComp)
                End If
                If dicFolios.ContainsKey(iIDFolioRelNec) Then
                    sTipoFolioRelNec = dicFolios(iIDFolioRelNec)
                End If
                ' "(SASE)" in the title tells which database the item came from; the ID stored is
                ' the SASE encargo key.
                lstItens.Add(New DTOValidadorDadosGerais(iIDEncargo, "Número Compromisso (SASE) : " & iNumeroCompromisso & " (RDF : " & iNumeroRDF & ")", "Compromisso » " & sTipoFolioComp & " ; Rel. Nec. » " & sTipoFolioRelNec & ""))
            Next

            ' Busca dos Compromissos - Classificação Económica

            sSQL = DALSASE.DB.Select("DISTINCT " + DALSASE.Encargo.Columns.Pk_Encargo,
                                    DALSASE.Encargo.Columns.NumeroRDF,
                                    DALSASE.Encargo.Columns.NumeroDeCompromisso,
                                    DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName + " AS IDClassifComp ",
                                    DALSASE.RelacaoNecessidade.Fk_ClEconomicaColumn.QualifiedName + " AS IDClassifRelNec ",
                                    DALSASE.Encargo.NumeroRDFColumn.QualifiedName).From(DALSASE.Encargo.Schema).
                                    InnerJoin(DALSASE.EncargoProduto.Fk_EncargoColumn, DALSASE.Encargo.Pk_EncargoColumn).
                                    InnerJoin(DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn, DALSASE.EncargoProduto.Pk_EncargoProdutoColumn).
                                    InnerJoin(DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn, DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn).
                                    InnerJoin(DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn, DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn).
                                    BuildSqlStatement
            ' Same SASE joins and year match as the folio query, with the mismatch test on
            ' economic classification IDs.
            sSQL += "WHERE (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND " &
                    "(" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoCivil) AND " &
                    "(" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = " & DALSASE.RelacaoNecessidade.AnoEconomicoColumn.QualifiedName & ") AND " &
                    "(" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0 ) AND " &
                    "(" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " <> " & DALSASE.RelacaoNecessidade.Fk_ClEconomicaColumn.QualifiedName & ") "
            sSQL += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " DESC "
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse,
                       sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                       SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))

            For Each dr As DataRow In dt.Rows
                Dim iIDEncargo As Integer = dr.Try("PK_Encargo", 0)
                Dim iNumeroCompromisso As Integer = dr.Try("NumerodeCompromisso", 0)
                Dim iNumeroRDF As Integer = dr.Try("NumeroRDF", 0)
                Dim iIDClassifComp As Integer = dr.Try("IDClassifComp", 0)
                Dim iIDClassifRelNec As Integer = dr.Try("IDClassifRelNec", 0)

                ' Classification labels for SASE IDs also come from D_ClassificacaoEconomica and
                ' the shared cache.
                If Not dicClassificacoes.ContainsKey(iIDClassifComp) AndAlso iIDClassifComp > 0 Then
                    Dim oClassif = New D_ClassificacaoEconomica(iIDClassifComp)
                    dicClassificacoes.Add(iIDClassifComp, oClassif.Classificacao)
                End If
                If Not dicClassificacoes.ContainsKey(iIDClassifRelNec) AndAlso iIDClassifRelNec > 0 Then
                    Dim oClassif = New D_ClassificacaoEconomica(iIDClassifRelNec)
                    dicClassificacoes.Add(iIDClassifRelNec, oClassif.Classificacao)
                End If

                Dim sClassifComp As String = ""
                Dim sClassifRelNec As String = ""
                If dicClassificacoes.ContainsKey(iIDClassifComp) Then
                    sClassifComp = dicClassificacoes(iIDClassifComp)
                End If
                If dicClassificacoes.ContainsKey(iIDClassifRelNec) Then
                    sClassifRelNec = dicClassificacoes(iIDClassifRelNec)
                End If
                lstItens.Add(New DTOValidadorDadosGerais(iIDEncargo, "Número Compromisso (SASE) : " & iNumeroCompromisso & " (RDF : " & iNumeroRDF & ")", "Compromisso » " & sClassifComp & " ; Rel. Nec. » " & sClassifRelNec & ""))
            Next

        End If

        ' An empty list, not Nothing, when no query returns a row.
        Return lstItens
    End Function
#End Region

    ''' <summary>
    ''' Verifica Se os Compromissos Pagos Estão Na Folha De Tesouraria
    ''' </summary>
    Private Function Check_EncargosPagosSemFolhaCofre(IDEscola As Integer, AnoCivil As Integer, LogUtilizadorIP As String) As List(Of DTOValidadorDadosGerais)
        ' Loads the school's paid commitments for the year (payment date set) that have
        ' FK_FolhaCofre 0 and a nonzero RDF, highest RDF first. For each one it asks
        ' EncargosService.CheckCompromissoPagoFolhaCofre and reports the commitment only when that
        ' call returns False. That means one service call per candidate row, with LogUtilizadorIP
        ' passed through unchanged.
        Dim lstItens = New List(Of DTOValidadorDadosGerais)
        Dim srvUtil As New UtilService

        ' Instância do Serviço de Encargos
        Dim srvEnc As New EncargosService

        ' Buscar compromissos pagos
        Dim ds As DataSet = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo,
                                                DALContab.M_Encargo.Columns.NumeroRDF,
                                                DALContab.M_Encargo.Columns.NumeroCompromisso,
                                                DALContab.M_Encargo.Columns.DataPagamento
                                                ).From(DALContab.M_Encargo.Schema).Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).
                                                       And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoCivil).
                                                       And(DALContab.M_Encargo.Columns.DataPagamento).IsNotNull.
                                                       And(DALContab.M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0).
                                                       And(DALContab.M_Encargo.Columns.NumeroRDF).IsNotEqualTo(0).
                                                       OrderDesc(DALContab.M_Encargo.Columns.NumeroRDF).ExecuteDataSet


        ' Percorrer compromissos
        For Each dr As DataRow In ds.Tables(0).Rows
            ' The second argument is the fallback given to TryGetValue; the payment date is read
            ' as text with an empty-string fallback before it is handed to the service.
            Dim IDEncargo As Integer = srvUtil.TryGetValue(Of Integer)(dr("PK_Encargo"), 0)
            Dim NumeroRDF As Integer = srvUtil.TryGetValue(Of Integer)(dr("NumeroRDF"), 0)
            Dim NumeroCompromisso As Integer = srvUtil.TryGetValue(Of Integer)(dr("NumeroCompromisso"), 0)
            Dim DataPagamento As String = srvUtil.TryGetValue(Of String)(dr("DataPagamento"), "")

            ' Verifica se está na folha Cofre
            Dim bOKFolhaCofre As Boolean = srvEnc.CheckCompromissoPagoFolhaCofre(IDEscola, IDEncargo, NumeroRDF, DataPagamento, LogUtilizadorIP)

            ' Se estiver pago e não tiver registado numa folha de tesouraria
            If Not bOKFolhaCofre Then
                ' Item keyed by the encargo ID, e.g. title "Número Compromisso : 15" and detail
                ' "Número RDF : 230".
                lstItens.Add(New DTOValidadorDadosGerais(IDEncargo, "Número Compromisso : " & NumeroCompromisso & "", "Número RDF : " & NumeroRDF & ""))
            End If
        Next

        Return lstItens
    End Function

    ''' <summary>
    ''' Verifica Se os Folha De Tesoura Com Compromissos Válidos Perdidos
    ''' </summary>
    Public Function Check_EncargosNaoExistentesComRegistoFolhaCofre(IDEscola As Integer, AnoCivil As Integer, Mes As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        'Verifica se todos os compromissos da Folha De Tesouraria Existem
        Dim lstItens = New List(Of DTOValidadorDadosGerais)
        ' Loads treasury sheet lines whose description contains " - Doc. " and extracts the text
        ' after that marker as an RDF number. Each line whose RDF matches no accounting commitment
        ' of the school and year, nor in the SASE case a SASE commitment, is reported. The two
        ' lookup tables are loaded once and searched in memory with DataTable.Select instead of
        ' being queried per line.
        Dim srvUtil As New UtilService
        Dim dt As New DataTable
        Dim sbSQL As String = ""

        'Select da Folha De Tesouraria Onde a Descrição tem o "Doc. " ( Que é o caracter que indica o valor do documento )
        sbSQL = "SELECT " & DALContab.M_FolhaCofre.Columns.PK_FolhaCofre & ", " & DALContab.M_FolhaCofre.Columns.Data & ", " & DALContab.M_FolhaCofre.Columns.Descricao & ", "
        ' PATINDEX gives the 1-based start of " - Doc. ", and that marker is 8 characters long, so
        ' +8 points at the first character after it; up to 20 characters are taken. Example: for
        ' "Pagamento - Doc. 123" the marker starts at 10, the substring starts at 18 and RDF is
        ' "123".
        sbSQL += "SUBSTRING(" & DALContab.M_FolhaCofre.Columns.Descricao & ", PATINDEX('% - Doc. %', " & DALContab.M_FolhaCofre.Columns.Descricao & ") + 8, 20) AS RDF, " & DALContab.M_FolhaCofre.Columns.NumeroDocumento & ", " & DALContab.M_FolhaCofre.Columns.EscolaCredito &
            ", " & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
        sbSQL += "FROM " & DALContab.Tables.M_FolhaCofre & " LEFT OUTER JOIN "
        sbSQL += DALContab.Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & DALContab.D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
        ' PATINDEX <> 0 keeps only descriptions that contain the marker, so the SUBSTRING never
        ' works from position 8 of a text without it.
        sbSQL += "WHERE (" & DALContab.M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil) AND (PATINDEX('% - Doc. %', " & DALContab.M_FolhaCofre.Columns.Descricao & ") <> 0) AND (" & DALContab.M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) "
        ' Mes 0 means the whole year; any other value restricts lines to that calendar month of
        ' Data. Mes is an Integer, so only a number is concatenated into the SQL.
        If Mes <> 0 Then
            sbSQL += " AND (MONTH(" & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ") = " & Mes & ") "
        End If
        sbSQL += "ORDER BY " & DALContab.M_FolhaCofre.Columns.NumeroDocumento
        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sbSQL,
                       SQL.Parameter(Of Integer)("AnoCivil", AnoCivil), SQL.Parameter(Of Integer)("IDEscola", IDEscola))

        'Select Que Trás Todos Os Compromissos da Escola
        Dim dtComp As New DataTable
        ' Every RDF number of the school's commitments for the year, kept as an in-memory lookup
        ' table.
        sbSQL = "SELECT " & DALContab.M_Encargo.Columns.NumeroRDF & " "
        sbSQL += "FROM " & DALContab.Tables.M_Encargo & " "
        sbSQL += "WHERE (" & DALContab.M_Encargo.Columns.AnoEconomico & " = @AnoCivil) AND (" & DALContab.M_Encargo.Columns.FK_Escola & " =@IDEscola) "
        dtComp = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sbSQL,
                       SQL.Parameter(Of Integer)("AnoCivil", AnoCivil), SQL.Parameter(Of Integer)("IDEscola", IDEscola))

        Dim dtCompASE As New DataTable
        ' The SASE query is filtered by year alone, so this table holds the RDF numbers of all
        ' SASE commitments of that year; without the flag dtCompASE stays an empty table.
        If UsaSase Then
            sbSQL = "SELECT " & DALSASE.Encargo.Columns.NumeroRDF & " "
            sbSQL += "FROM " & DALSASE.Tables.Encargo & " "
            sbSQL += "WHERE (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoCivil) "
            dtCompASE = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sbSQL,
                       SQL.Parameter(Of Integer)("AnoCivil", AnoCivil))
        End If

        'Percorrer os Registos da Folha De Tesouraria e ver se o compromisso com o menor RDF possível Existe
        For Each dr As DataRow In dt.Rows
            Dim IDFolhaCofreLinha As Integer = srvUtil.TryGetValue(Of Integer)(dr("PK_FolhaCofre"), 0)
            ' RDF text falls back to "0", which is numeric, so such a line is looked up as RDF 0.
            Dim NumeroDocumentoMovimentoRDF As String = srvUtil.TryGetValue(Of String)(dr("RDF"), "0")
            Dim nDocumento As Integer = srvUtil.TryGetValue(Of Integer)(dr("NumeroDocumento"), 0)
            ' An unreadable date becomes the fallback date, and .Date drops the time part before
            ' it is shown in the message.
            Dim Data As Date = srvUtil.TryGetValue(Of Date)(dr("Data"), New Date(1900, 1, 1)).Date
            Dim Credito As Double = srvUtil.TryGetValue(Of Double)(dr("EscolaCredito"), 0)

            ' Extracted text that is not numeric, for example "123 pago" when words follow the
            ' number within the 20 characters, is skipped without being reported.
            If Not IsNumeric(NumeroDocumentoMovimentoRDF) Then
                Continue For
            Else
                Dim NumeroRDFComValorRegistoFolhaCofre As Integer = CInt(NumeroDocumentoMovimentoRDF)

                ' Filter text such as "NumeroRDF = 123"; any hit means a matching commitment
                ' exists and the line is fine.
                Dim DRNumeroRDFComValorRegistoFolhaCofre As DataRow() = dtComp.Select("NumeroRDF = " & NumeroRDFComValorRegistoFolhaCofre & "")

                If DRNumeroRDFComValorRegistoFolhaCofre.Length > 0 Then
                    Continue For
                Else

                    'Pode vir acrescentado o SASE
                    If UsaSase AndAlso AnoCivil >= 2016 AndAlso dr.Try("FK_FolhaCofreMovimentoASE", 0) <> 0 Then
                        ' A partir do ano civil 2016, se o registo de folha cofre tem o FK_FolhaCofreMovimentoASE preenchido faz a validação sobre o do SASE:

                        Dim DRNumeroRDFComValorRegistoFolhaCofreASE As DataRow() = dtCompASE.Select("NumeroRDF = " & NumeroRDFComValorRegistoFolhaCofre & "")

                        ' A match among SASE commitments clears the line as well.
                        If DRNumeroRDFComValorRegistoFolhaCofreASE.Length > 0 Then
                            Continue For
                        End If
                    End If

                    ' Item keyed by the sheet line ID, e.g. "Número Folha Cofre : 42 (<short
                    ' date>) (150.5)" with detail "Número RDF : 123". Date and credit are
                    ' formatted by the current culture.
                    lstItens.Add(New DTOValidadorDadosGerais(IDFolhaCofreLinha, "Número Folha Cofre : " & nDocumento & " (" & Data.ToShortDateString & ") (" & Credito & ")", "Número RDF : " & NumeroDocumentoMovimentoRDF & ""))
                End If
            End If
        Next

        ' An empty list when every parsed RDF matches a commitment or no sheet line carries the
        ' marker.
        Return lstItens
    End Function
End Class
End Namespace
