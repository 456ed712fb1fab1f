' Two validation checks of the ValidacaoService class compare commitment records (encargos) from
' the accounting database, and optionally from the SASE database, with the POC journal entries of
' a school in a date range. Each returns one DTOValidadorDadosGerais per problem found. The first
' check reports commitments that have no matching entry. The second reports class-1 account
' entries that point at a commitment. Both build SQL text, run it through Q with the school id as
' the only bound parameter, and then match rows in memory. The POC entry table is always chosen
' from DataInicio.Year.
Imports System.Data
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports TribunalContasModels.TCModels

Imports ContabilidadeDAL.DAL
Imports InovarDal
Imports InovarDal.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core.SQL

Namespace DAL
Partial Public Class ValidacaoService


    ''' <summary>
    ''' Finds accounting commitments, and SASE commitments when UsaAse is true, that have no live
    ''' POC entry in the period. It loads the commitments, then the sets of commitment keys that are
    ''' referenced by RDF entries or by commitment opening/closing entries. Every commitment whose
    ''' key is not in the matching set is reported. Accounting results come first, in NumeroRDF
    ''' order, followed by the SASE results.
    ''' </summary>
    Public Function Check_CompromissosSemLancamentosPOC(IdEscola As Integer, DataInicio As DateTime, DataFim As DateTime, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        ' These opening/closing codes are OR'ed into the entry filters below. A commitment that
        ' has only an opening or closing entry therefore counts as having an entry and is not
        ' reported.
        Dim TiposEncerramentoAberturaParaIgnorar As List(Of String) = {TipoEncerramentoAbertura.COMPROMABERTURA.Codigo,
                                                                       TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo}.ToList

        ' An instance is needed only for SQLIsBetween. BuildIN is called on the type itself.
        Dim oUtilService As New UtilService

        Dim ListResults As New List(Of DTOValidadorDadosGerais)

        '***************************
        '*** E N C A R G O S CONTAB
        '***************************
        Dim SQL As String = DALContab.DB.Select(
             DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
             DALContab.M_Encargo.NumeroRDFColumn.QualifiedName,
             DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName,
             DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName,
             DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName,
               DALContab.M_Encargo.NumExtraOColumn.QualifiedName
             ).From(DALContab.M_Encargo.Schema).BuildSqlStatement
        ' The year shortcut applies only when the range is exactly 1 Jan to 31 Dec of DataInicio's
        ' year, with no time part. For example, 2023-01-01..2023-12-31 filters AnoEconomico =
        ' 2023. A range of 2023-01-01..2023-06-30, or one whose end carries 23:59, falls to the
        ' DataRDF range filter instead.
        If (DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31)) Then
            ' This first half of the UNION takes commitments that have an RDF number and a nonzero
            ' total.
            SQL &= "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IdEscola) AND (" & DALContab.M_Encargo.Columns.AnoEconomico & " =  " & DataInicio.Year & ") AND (" & DALContab.M_Encargo.Columns.NumeroRDF & " > 0) AND (" & DALContab.M_Encargo.Columns.ValorTotalComIva & " <> 0) "
        Else
            SQL &= "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IdEscola) AND (" & oUtilService.SQLIsBetween(DALContab.M_Encargo.Columns.DataRDF, DataInicio, DataFim) & ") AND (" & DALContab.M_Encargo.Columns.NumeroRDF & " > 0) AND (" & DALContab.M_Encargo.Columns.ValorTotalComIva & " <> 0) "
        End If
        SQL = SQL & "AND (ISNULL(" & DALContab.M_Encargo.Columns.FK_EncargoSASE & ",0)=0) "

        ' UNION removes duplicates. A commitment that has both an RDF number and the extra-budget
        ' flag yields identical selected columns in both halves and is returned once.
        SQL &= "UNION "
        SQL &= DALContab.DB.Select(
             DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
             DALContab.M_Encargo.NumeroRDFColumn.QualifiedName,
             DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName,
             DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName,
             DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName,
               DALContab.M_Encargo.NumExtraOColumn.QualifiedName
             ).From(DALContab.M_Encargo.Schema).BuildSqlStatement
        If (DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31)) Then
            ' This second half takes extra-budget commitments with a nonzero total, whether or not
            ' they have an RDF number.
            SQL &= "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IdEscola) AND (" & DALContab.M_Encargo.Columns.AnoEconomico & " =  " & DataInicio.Year & ") AND (" & DALContab.M_Encargo.Columns.ExtraOrcamental & " <> 0) AND (" & DALContab.M_Encargo.Columns.ValorTotalComIva & " <> 0) "
        Else
            SQL &= "WHERE (" & DALContab.M_Encargo.Columns.FK_Escola & " = @IdEscola) AND (" & oUtilService.SQLIsBetween(DALContab.M_Encargo.Columns.DataRDF, DataInicio, DataFim) & ") AND (" & DALContab.M_Encargo.Columns.ExtraOrcamental & " <> 0) AND (" & DALContab.M_Encargo.Columns.ValorTotalComIva & " <> 0) "
        End If
        SQL = SQL & "AND (ISNULL(" & DALContab.M_Encargo.Columns.FK_EncargoSASE & ",0)=0) "
        ' In a UNION, the ORDER BY sorts the combined result. That sort is the order in which
        ' accounting problems are added.
        SQL = SQL & "ORDER BY " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " "
        ' The year and the dates are written into the SQL text. Only IdEscola is passed as a
        ' parameter.
        Dim dtCompromissosContab As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IdEscola", IdEscola))

        '***************************
        '*** E N C A R G O S S A S E
        '***************************
        Dim dtCompromissosSase As New DataTable
        ' When UsaAse is false, dtCompromissosSase stays an empty table with no rows, so the SASE
        ' loop below does nothing.
        If (UsaAse) Then
            ' SASE commitments have no NumExtraO and no SASE-link column, so this select and its
            ' filters are shorter than the accounting ones.
            SQL = DALSASE.DB.Select(
             DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
             DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
             DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName,
           DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName,
             DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName
             ).From(DALSASE.Encargo.Schema).BuildSqlStatement
            If (DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31)) Then
                SQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = " & DataInicio.Year & ") AND (" & DALSASE.Encargo.Columns.NumeroRDF & " > 0 ) AND (" & DALSASE.Encargo.Columns.ValorTotalComIva & " <> 0 )"
            Else
                SQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & oUtilService.SQLIsBetween(DALSASE.Encargo.Columns.DataRDF, DataInicio, DataFim) & ") AND (" & DALSASE.Encargo.Columns.NumeroRDF & " > 0 ) AND (" & DALSASE.Encargo.Columns.ValorTotalComIva & " <> 0 )"
            End If
            SQL &= "UNION "
            SQL &= DALSASE.DB.Select(
             DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
             DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
             DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName,
           DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName,
             DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName
             ).From(DALSASE.Encargo.Schema).BuildSqlStatement
            If (DataInicio = New DateTime(DataInicio.Year, 1, 1) And DataFim = New DateTime(DataInicio.Year, 12, 31)) Then
                SQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = " & DataInicio.Year & ") AND (" & DALSASE.Encargo.Columns.ExtraOrcamental & " <> 0 ) AND (" & DALSASE.Encargo.Columns.ValorTotalComIva & " <> 0 ) "
            Else
                SQL &= "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & oUtilService.SQLIsBetween(DALSASE.Encargo.Columns.DataRDF, DataInicio, DataFim) & ") AND (" & DALSASE.Encargo.Columns.ExtraOrcamental & " <> 0 ) AND (" & DALSASE.Encargo.Columns.ValorTotalComIva & " <> 0 ) "
            End If
            SQL &= "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "

            ' Runs against the InovarAse connection, while the entry queries below use the
            ' accounting connection.
            dtCompromissosSase = Q(SubsonicProviderHelpers.InovarAse, SQL, Parameter("IdEscola", IdEscola))
        End If
        '***************************************************************
        '*** O B T E M  Os E N C A R G O S QUE T E M L A N C A M E N T OS
        '***************************************************************
        Dim TabPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
        ' DISTINCT over both the entry key and the commitment key keeps one row per entry.
        ' RemovePksAnulacoesFromDataTable can then work on entry keys before the commitment keys
        ' are collapsed.
        SQL = "SELECT DISTINCT " & TabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabPoc._NomeTabelaPCampos & "FK_Encargo FROM " & TabPoc._NomeTabela & " "
        SQL &= "WHERE " & TabPoc._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        ' Entries that are themselves cancellations of another entry are excluded in SQL.
        SQL &= "AND " & TabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        SQL &= "AND " & oUtilService.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
        ' OrigemLancamento.RDF.NomeReduzido is inlined as a quoted literal. The IN list comes from
        ' BuildIN over the two opening/closing codes.
        SQL &= "AND (" & TabPoc._NomeTabelaPCampos & "CodigoTipoLancamento ='" & OrigemLancamento.RDF.NomeReduzido & "' OR " & TabPoc._NomeTabelaPCampos & "TipoEncerrAbertura IN " & UtilService.BuildIN(TiposEncerramentoAberturaParaIgnorar) & ") "
        SQL &= "AND " & TabPoc._NomeTabelaPCampos & "FK_Encargo>0 "
        Dim dtLancamentos As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IdEscola", IdEscola))
        ' Runs before the key list is built, so any entry rows this call drops from dtLancamentos
        ' do not make their commitment count as having an entry.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancamentos, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosContab, "", "")
        Dim lstCompromissosComLancamentosCONTAB As List(Of Integer) = dtLancamentos.Distinct("FK_Encargo").ToList

        ' SASE commitments are matched through the FK_EncargoSASE column of the same accounting
        ' POC table, not through a table in the SASE database.
        SQL = "SELECT DISTINCT " & TabPoc._NomeTabelaPCampos & "PK_LancamentoPOC, " & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE FROM " & TabPoc._NomeTabela & " "
        SQL &= "WHERE " & TabPoc._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        SQL &= "AND " & TabPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        SQL &= "AND " & oUtilService.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
        SQL &= "AND (" & TabPoc._NomeTabelaPCampos & "CodigoTipoLancamento ='" & OrigemLancamento.RDF.NomeReduzido & "' OR " & TabPoc._NomeTabelaPCampos & "TipoEncerrAbertura IN " & UtilService.BuildIN(TiposEncerramentoAberturaParaIgnorar) & ") "
        SQL &= "AND " & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE >0 "
        Dim dtLancamentosSase As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IdEscola", IdEscola))
        UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancamentosSase, DataInicio.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSase, "", "")
        Dim lstCompromissosComLancamentosSase As List(Of Integer) = dtLancamentosSase.Distinct("FK_EncargoSASE").ToList

        'Procura CONTAB
        For Each drCompromisso As DataRow In dtCompromissosContab.Rows
            Dim PK_Compromisso As Integer = drCompromisso.Try("PK_Encargo", 0)
            Dim NumRdF As Integer = drCompromisso.Try("NumeroRDF", 0)

            ' Only commitments whose key is missing from the entry set go on to be reported.
            If (Not lstCompromissosComLancamentosCONTAB.Contains(PK_Compromisso)) Then
                Dim EO As Boolean = drCompromisso.Try(Of Boolean)("ExtraOrcamental", False)
                If (EO) Then
                    Dim NumCompr As String = drCompromisso.Try(Of String)("NumeroCompromisso", "")
                    Dim Valor As Double = drCompromisso.Try(Of Double)("ValorTotalComIva", 0.0)

                    Dim NumExtraO As String = drCompromisso.Try(Of String)("NumExtraO", "0")
                    ' Extra-budget commitments with no commitment number are labelled by their
                    ' extra-budget number. For example, NumeroCompromisso "0" with NumExtraO "12"
                    ' gives "Comp Nº E12".
                    If (NumCompr = "0" AndAlso NumExtraO <> "0") Then NumCompr = "E" & NumExtraO

                    ' The total is shown only when there is still no number to identify the
                    ' commitment. For example, NumeroCompromisso "0" with NumExtraO "0" and a
                    ' value of 150.5 gives "Comp Nº 0 (150.5)".
                    ListResults.Add(New DTOValidadorDadosGerais(PK_Compromisso, "Comp Nº " & NumCompr & If(NumCompr = "0", " (" & Valor & ")", ""), "Contabilidade (Extra-Orçamental)"))
                Else
                    ListResults.Add(New DTOValidadorDadosGerais(PK_Compromisso, "RDF Nº " & NumRdF, "Contabilidade"))
                End If
            End If
        Next

        'Procura Sase
        For Each drCompromisso As DataRow In dtCompromissosSase.Rows
            Dim PK_Compromisso As Integer = drCompromisso.Try("PK_Encargo", 0)
            Dim NumRdF As Integer = drCompromisso.Try("NumeroRDF", 0)

            ' SASE commitments are checked against keys taken from FK_EncargoSASE, not from
            ' FK_Encargo.
            If (Not lstCompromissosComLancamentosSase.Contains(PK_Compromisso)) Then
                Dim EO As Boolean = drCompromisso.Try(Of Boolean)("ExtraOrcamental", False)
                If (EO) Then
                    Dim NumCompr As Integer = drCompromisso.Try("NumeroDeCompromisso", 0)
                    Dim Valor As Double = drCompromisso.Try(Of Double)("ValorTotalComIva", 0.0)

                    ' Unlike the accounting branch, there is no extra-budget-number fallback here.
                    ' NumCompr is an Integer, so its zero test is numeric.
                    ListResults.Add(New DTOValidadorDadosGerais(PK_Compromisso, "Comp Nº " & NumCompr & If(NumCompr = 0, " (" & Valor & ")", ""), "Sase (Extra-Orçamental)"))
                Else
                    ListResults.Add(New DTOValidadorDadosGerais(PK_Compromisso, "RDF Nº " & NumRdF, "Sase"))
                End If
            End If
        Next


        Return ListResults
    End Function

    ''' <summary>
    ''' Reports POC entries in the period that are posted to accounts starting with '1' and are
    ''' linked to a commitment with no cash-sheet (FolhaCofre) link. The result text is built from
    ''' the linked commitment's RDF or commitment number. The list is sorted by PK_Registo before it
    ''' is returned.
    ''' </summary>
    Private Function Check_CompromissosComLancamentosPOCConta1(IdEscola As Integer, DataInicio As DateTime, DataFim As DateTime, UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)

        Dim ListResults As New List(Of DTOValidadorDadosGerais)
        Dim oUtilService As New UtilService

        Dim TabPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
        ' DISTINCT is placed in front of the first column, so rows are unique across all seven
        ' columns. One commitment can still appear once for each of its entries, and each of those
        ' rows is reported.
        Dim SQL As String = DALContab.DB.Select("DISTINCT " & TabPoc._NomeTabelaPCampos & "FK_Encargo",
            TabPoc._NomeTabelaPCampos & "FK_EncargoSASE",
            TabPoc._NomeTabelaPCampos & "DescricaoLancamento",
            TabPoc._NomeTabelaPCampos & "NumeroLancamento",
            TabPoc._NomeTabelaPCampos & "DataLancamento",
            TabPoc._NomeTabelaPCampos & "FK_FolhaCofre",
            TabPoc._NomeTabelaPCampos & "FK_FolhaCofreSASE"
                                           ).From(TabPoc._NomeTabela).BuildSqlStatement
        ' The LEFT(ContaPOC,1) = '1' test limits the rows to class-1 accounts.
        SQL &= "WHERE (" & TabPoc._NomeTabelaPCampos & "FK_Escola = @IdEscola) AND (" & oUtilService.SQLIsBetween("DataLancamento", DataInicio, DataFim) & ") AND (LEFT(" & TabPoc._NomeTabelaPCampos & "ContaPOC,1) = '1') "
        SQL &= "AND ((" & TabPoc._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & TabPoc._NomeTabelaPCampos & "FK_EncargoSASE > 0))"
        Dim dtLancamentosPoc1 As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("IdEscola", IdEscola))
        ' Returning early here skips both commitment lookups when no such entries exist.
        If (dtLancamentosPoc1.Rows.Count = 0) Then Return ListResults

        'Ver se tem RDF ou Comp aberto
        Dim drsLancsPoc1CONTAB() As DataRow = dtLancamentosPoc1.Select("FK_Encargo > 0")
        Dim drsLancsPoc1SASE() As DataRow = dtLancamentosPoc1.Select("FK_EncargoSASE > 0")

        Dim lstCompromissosCOM As List(Of Integer) = If(drsLancsPoc1CONTAB.Length > 0, drsLancsPoc1CONTAB.Distinct("FK_Encargo").ToList, {-1}.ToList)
        Dim lstCompromissosSASE As List(Of Integer) = If(drsLancsPoc1SASE.Length > 0, drsLancsPoc1SASE.Distinct("FK_EncargoSASE").ToList, {-1}.ToList)


        SQL = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
                DALContab.M_Encargo.NumeroRDFColumn.QualifiedName,
                DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName,
                DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName
                ).From(DALContab.M_Encargo.Schema).BuildSqlStatement
        SQL &= "WHERE (" & DALContab.M_Encargo.Columns.PK_Encargo & " IN " & UtilService.BuildIN(lstCompromissosCOM, "") & ") "
        ' EmptyParam is used because the key list is inlined in the IN clause.
        Dim dtEncargosContab As DataTable = Q(SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)

        Dim dtEncargosSase As New DataTable
        If (UsaAse) Then
            SQL = DALSASE.DB.Select(
                DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
                DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName,
                DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName
                ).From(DALSASE.Encargo.Schema).BuildSqlStatement
            SQL &= "WHERE (" & DALSASE.Encargo.Columns.Pk_Encargo & " IN " & UtilService.BuildIN(lstCompromissosSASE, "") & ")"
            dtEncargosSase = Q(SubsonicProviderHelpers.InovarAse, SQL, EmptyParam)
        End If

        ' The branches below are checked in order. A cash-sheet link skips the row, then the
        ' accounting commitment is tried, then the SASE one. An entry that has both FK_Encargo and
        ' FK_EncargoSASE is reported only as an accounting problem.
        For Each drLancPoc As DataRow In dtLancamentosPoc1.Rows
            Dim PkCompromisso As Integer = drLancPoc.Try("FK_Encargo", 0)
            ' The name differs in case from the selected FK_EncargoSASE column, but DataRow lookup
            ' ignores case.
            Dim PkCompromissoSase As Integer = drLancPoc.Try("FK_EncargoSase", 0)
            Dim DescrLancamento As String = drLancPoc.Try(Of String)("DescricaoLancamento", "")
            Dim NumLancamento As Integer = drLancPoc.Try("NumeroLancamento", 0)
            ' If no date is found, the fallback is 1900-01-01. .Date removes any time part before
            ' the date is formatted.
            Dim DataLancamento As Date = drLancPoc.Try(Of DateTime)("DataLancamento", New DateTime(1900, 1, 1)).Date
            ' The resulting suffix holds the entry number and its zero-padded day-month-year date.
            ' It is appended to every label below.
            Dim StrLancamento As String = " (Lanc.: " & NumLancamento & " - " & DataLancamento.To_ddmmyyyy_ZeroPadded & ")"
            Dim FKFolhaCofre As Integer = drLancPoc.Try("FK_FolhaCofre", 0)
            Dim FKFolhaCofreSASE As Integer = drLancPoc.Try("FK_FolhaCofreSASE", 0)

            'Ver se tem Rdf ou Comp aberto
            If (FKFolhaCofre <> 0 Or FKFolhaCofreSASE <> 0) Then
                ' Se tem FolhaCofre (Adiantamento) significa que NAO tem ja uma Rdf/Comp
            ElseIf (PkCompromisso <> 0) Then
                ' Only the first matching commitment row is used. If the key is not found among
                ' the loaded commitments, nothing is reported for this entry.
                Dim drsRdfComp() As DataRow = dtEncargosContab.Select("PK_Encargo = " & PkCompromisso & "")
                If (drsRdfComp.Count > 0) Then
                    Dim EO As Boolean = drsRdfComp(0).Try(Of Boolean)("ExtraOrcamental", False)
                    Dim NumRdF As Integer = drsRdfComp(0).Try("NumeroRDF", 0)
                    Dim NumCompromisso As Integer = drsRdfComp(0).Try("NumeroCompromisso", 0)
                    If EO Then
                        ' The first constructor argument is the RDF number, not the commitment
                        ' key. The final sort by PK_Registo therefore follows whatever value the
                        ' DTO stores from it.
                        ListResults.Add(New DTOValidadorDadosGerais(NumRdF, "Comp Nº " & NumCompromisso & StrLancamento, "Contabilidade - " & DescrLancamento))
                    Else
                        ListResults.Add(New DTOValidadorDadosGerais(NumRdF, "RDF Nº " & NumRdF & StrLancamento, "Contabilidade - " & DescrLancamento))
                    End If
                End If
            ElseIf (UsaAse AndAlso PkCompromissoSase <> 0) Then
                ' Requiring UsaAse in this branch is needed: without it, dtEncargosSase is a new
                ' table with no columns, and Select would fail on the missing PK_Encargo column.
                Dim drsRdfComp() As DataRow = dtEncargosSase.Select("PK_Encargo = " & PkCompromissoSase & "")
                If (drsRdfComp.Count > 0) Then
                    Dim EO As Boolean = drsRdfComp(0).Try(Of Boolean)("ExtraOrcamental", False)
                    Dim NumRdF As Integer = drsRdfComp(0).Try("NumeroRDF", 0)
                    Dim NumCompromisso As Integer = drsRdfComp(0).Try("NumeroDeCompromisso", 0)
                    If EO Then
                        ListResults.Add(New DTOValidadorDadosGerais(NumRdF, "Comp Nº " & NumCompromisso & StrLancamento, "SASE - " & DescrLancamento))
                    Else
                        ListResults.Add(New DTOValidadorDadosGerais(NumRdF, "RDF Nº " & NumRdF & StrLancamento, "SASE - " & DescrLancamento))
                    End If
                End If
            End If

        Next

        ' Sorting happens only here. Before it, results follow the row order of the entry query,
        ' which has no ORDER BY.
        Return ListResults.OrderBy(Function(x) x.PK_Registo).ToList
    End Function

End Class
End Namespace
