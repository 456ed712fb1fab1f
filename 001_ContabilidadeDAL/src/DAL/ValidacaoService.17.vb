' Validation checks that compare charges with a payment authorisation against the RDFAUT entries
' in the year's POC entry table, both in the accounting database and, when the school uses SASE,
' in the SASE database. Each check first reads the live RDFAUT entries of the year: entries that
' are not annulments themselves and that no other RDFAUT entry of the year annuls. The first check
' reports authorised charges with no live entry. The second reports entries whose account suffix
' names a different funding source or activity than the charge. The third matches entries on 252
' accounts with their FCPRDF counterparts by account and amount. Each check returns a list of
' DTOValidadorDadosGerais holding a record key, a label and the module, and none depends on
' another's result.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.ContabUtil
Imports ContabilidadeDAL.DALUtils
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SPTabLancPoc
Imports InovarDal
Imports InovarDal.DALSASE
Imports InovarDal.ModelCriteria
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoService

    ''' <summary>
    ''' Reports charges that have a payment authorisation, a non-zero RDF number and a non-zero
    ''' total, but that no live RDFAUT entry points to, checking accounting charges always and SASE
    ''' charges only when UsaAse is set.
    ''' </summary>
    Private Function Check_EncargoAutorizPagamentoSemPOC(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim sWhere As String
        Dim Result As New List(Of DTOValidadorDadosGerais)

        ' Resolves the POC entry table for the given year; _NomeTabelaPCampos is the prefix placed
        ' before every column name of that table.
        Dim TablePOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        sWhere = "SELECT DISTINCT " & TablePOC._NomeTabelaPCampos & "FK_Encargo, " & TablePOC._NomeTabelaPCampos & "FK_EncargoSASE "
        sWhere = sWhere & "FROM " & TablePOC._NomeTabela & " "
        ' The NOT IN subquery drops entries annulled by another RDFAUT entry of the same year, and
        ' the ISNULL test drops the annulling entries themselves, so only entries still in force
        ' remain.
        sWhere = sWhere & "WHERE (" & TablePOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFAUT') AND " & _
                    "(" & TablePOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (ISNULL(" & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, 0) = 0) AND " & _
                    "(" & TablePOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & _
                    "(SELECT M1.AnulacaoDePK_LancamentoPOC " & _
                            "FROM " & TablePOC._NomeTabela & " AS M1 " & _
                           "WHERE (M1.CodigoTipoLancamento = 'RDFAUT') AND (M1.AnoEconomico = @AnoEconomico) AND " & _
                                 "(M1.AnulacaoDePK_LancamentoPOC > 0))) "

        ' This entry query filters by year only; the school filter applies only to the charge
        ' queries below.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sWhere, SQL.Parameter("AnoEconomico", AnoEconomico))
        Dim LstEncargoContab As New List(Of Integer)

        ' Only entries with FK_EncargoSASE = 0 count as links to accounting charges; if there are
        ' none the list stays empty and every accounting charge found below is reported.
        If dt.Select("FK_EncargoSASE=0").Length > 0 Then LstEncargoContab = dt.Select("FK_EncargoSASE=0").Distinct("FK_Encargo").ToList()
        ' Taken from all rows, so it may contain 0 from entries that belong to accounting charges,
        ' which matches no real SASE key.
        Dim LstEncargoSAse = dt.Distinct("FK_EncargoSASE").ToList()

        ' Verificaçao RDF no módulo Contabilidade
        Dim dsEncargo As DataSet = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
                                          DALContab.M_Encargo.NumeroRDFColumn.QualifiedName) _
                            .From(DALContab.M_Encargo.Schema) _
                            .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                            .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                            .And(DALContab.M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull() _
                            .And(DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0) _
                            .And(DALContab.M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0) _
                            .And(DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsNotEqualTo(0) _
                            .And(DALContab.M_Encargo.Columns.FK_EncargoSASE).IsEqualTo(0) _
                            .OrderAsc(DALContab.M_Encargo.Columns.NumeroRDF).ExecuteDataSet()
        ' Stays an empty table when UsaAse is False, so the SASE loop below adds nothing.
        Dim dsNumeroFolha As New DataTable
        If UsaAse Then
            ' Verificaçao RDF no módulo Sase
            sWhere = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                                            DALSASE.Encargo.NumeroRDFColumn.QualifiedName) _
                              .From(DALSASE.Encargo.Schema).BuildSqlStatement()

            ' The filters are appended as raw SQL after the SELECT ... FROM text built above, with
            ' @IdEscola and @AnoEconomico supplied as parameters on the next call; ISNULL makes a
            ' null ExtraOrcamental count as budgetary.
            sWhere = sWhere & "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND " & _
                "(" & DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
            sWhere = sWhere & "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) "
            sWhere = sWhere & "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
            dsNumeroFolha = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sWhere, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        End If

        ' An accounting charge is reported when its PK_Encargo is absent from the FK_Encargo
        ' values of the live entries, labelled with its RDF number and the module name.
        For Each DataRow As DataRow In dsEncargo.Tables(0).Rows
            Dim PK_EncargoContabil = DataRows.Try(DataRow, "PK_Encargo", 0)
            Dim NumEncReforco = DataRows.Try(DataRow, "NumeroRDF", 0)
            If Not LstEncargoContab.Contains(PK_EncargoContabil) Then
                Result.Add(New DTOValidadorDadosGerais(PK_EncargoContabil, "RDF Nº " & NumEncReforco, "Contabilidade"))
            End If
        Next

        ' SASE charges are matched against FK_EncargoSASE values, since the entries store SASE
        ' charges in that column.
        For Each DataRow As DataRow In dsNumeroFolha.Rows
            Dim PK_EncargoContabil = DataRows.Try(DataRow, "PK_Encargo", 0)
            Dim NumEncReforco = DataRows.Try(DataRow, "NumeroRDF", 0)
            If Not LstEncargoSAse.Contains(PK_EncargoContabil) Then
                Result.Add(New DTOValidadorDadosGerais(PK_EncargoContabil, "RDF Nº " & NumEncReforco, "Sase"))
            End If
        Next
        ' Results come in query order, with accounting charges first and then SASE charges, each
        ' group by RDF number.
        Return Result
    End Function

    ''' <summary>
    ''' Reports live RDFAUT credit entries whose account suffix does not match the funding source
    ''' and activity of the charge they point to.
    ''' </summary>
    Private Function Check_EncargoAutorizPagamentoFFAtivDiferente(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim sWhere As String
        Dim Result As New List(Of DTOValidadorDadosGerais)

        Dim TablePOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' DISTINCT runs over charge, SASE charge and account together, so a charge posted to two
        ' accounts yields two rows and can be reported twice.
        sWhere = "SELECT DISTINCT " & TablePOC._NomeTabelaPCampos & "FK_Encargo, " & TablePOC._NomeTabelaPCampos & "FK_EncargoSASE, " & TablePOC._NomeTabelaPCampos & "ContaPOC "
        sWhere = sWhere & "FROM " & TablePOC._NomeTabela & " "
        ' ValorCredito <> 0 keeps only credit lines; the annulment filter is the same as in the
        ' first check.
        sWhere = sWhere & "WHERE (" & TablePOC._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFAUT') AND " &
                            "(" & TablePOC._NomeTabelaPCampos & "ValorCredito <> 0) AND (" & TablePOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND " &
                            "(ISNULL(" & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, 0) = 0) " &
                            "AND (" & TablePOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT M1.AnulacaoDePK_LancamentoPOC " &
                                "FROM " & TablePOC._NomeTabela & " AS M1 WHERE (M1.CodigoTipoLancamento = 'RDFAUT') AND (M1.AnoEconomico = @AnoEconomico) AND " &
                                "(M1.AnulacaoDePK_LancamentoPOC > 0))) "
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sWhere, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' Verificaçao RDF no módulo Contabilidade
        Dim dsEncargo As DataSet = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName,
                                          DALContab.M_Encargo.NumeroRDFColumn.QualifiedName,
                                          "CAST(" & DALContab.D_Atividade.NumAtividadeColumn.QualifiedName & " AS VARCHAR(50)) AS Ativ ",
                                          "CAST(" & DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS VARCHAR(50)) AS FF ") _
                            .From(DALContab.M_Encargo.Schema) _
                            .InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn) _
                            .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn) _
                            .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn) _
                            .Where(DALContab.M_Encargo.FK_EscolaColumn.QualifiedName).IsEqualTo(IdEscola) _
                            .And(DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico) _
                            .And(DALContab.M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull() _
                            .And(DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0) _
                            .And(DALContab.M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0) _
                            .And(DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsGreaterThan(0) _
                            .And(DALContab.M_Encargo.FK_EncargoSASEColumn.QualifiedName).IsEqualTo(0) _
                            .OrderAsc(DALContab.M_Encargo.Columns.NumeroRDF).ExecuteDataSet()
        ' Empty unless UsaAse is True, so SASE-linked entries then find no row and are skipped.
        Dim dsNumeroFolha As New DataTable
        If UsaAse Then
            ' Verificaçao RDF no módulo Sase
            sWhere = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                                            DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
                                            DALSASE.Encargo.AtividadeColumn.QualifiedName,
                                            DALSASE.Encargo.FfColumn.QualifiedName) _
                              .From(DALSASE.Encargo.Schema).BuildSqlStatement()

            sWhere = sWhere & "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND " & _
                "(" & DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
            sWhere = sWhere & "AND (" & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " > 0) "
            sWhere = sWhere & "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
            dsNumeroFolha = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sWhere, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        End If

        ' Loops over the entries rather than the charges, so a charge without an entry is never
        ' reported here.
        For Each DataRow As DataRow In dt.Rows
            Dim PK_EncargoContabil = DataRows.Try(DataRow, "FK_Encargo", 0)
            Dim PK_EncargoSase = DataRows.Try(DataRow, "FK_EncargoSASE", 0)
            Dim NumEncReforco = ""
            Dim ActividadeReforco = ""
            Dim ContaPoc As String = DataRows.Try(DataRow, "ContaPOC", "")
            ' The account carries the funding source and activity after the first '#', separated
            ' by '_': for example "x#12_345" gives "12" as funding source and "345" as activity.
            ' Without a '#' both stay empty, and any charge with a non-empty funding source or
            ' activity is then reported.
            Dim Split1 As String() = Split(ContaPoc, "#")
            If UBound(Split1) >= 1 Then
                Dim Split2 As String() = Split(Split1(1), "_")
                If UBound(Split2) >= 0 Then NumEncReforco = Split2(0)
                If UBound(Split2) >= 1 Then ActividadeReforco = Split2(1)
            End If
            ' An entry is checked against the accounting charge only when it has no SASE link;
            ' entries with both keys at 0 are skipped.
            If PK_EncargoContabil <> 0 And PK_EncargoSase = 0 Then
                ' Charges that the filters above dropped, such as extra-budgetary ones or those
                ' with a total of 0 or less, give no row here and the entry is passed over
                ' silently.
                Dim Row() As DataRow = dsEncargo.Tables(0).Select("PK_Encargo = " & PK_EncargoContabil & "")
                If Row IsNot Nothing Then
                    If Row.Count > 0 Then
                        Dim FonteFinanciamento = DataRows.Try(Of String)(Row(0), "FF", "")
                        Dim Atividade = DataRows.Try(Of String)(Row(0), "Ativ", "")
                        ' A mismatch in either value is enough; the label shows the charge's own
                        ' "(funding source/activity)" and the module text shows the entry's
                        ' account.
                        If Atividade <> ActividadeReforco Or FonteFinanciamento <> NumEncReforco Then
                            Result.Add(New DTOValidadorDadosGerais(PK_EncargoContabil, "RDF Nº " & DataRows.Try(Row(0), "NumeroRDF", 0) & " (" & FonteFinanciamento & "/" & Atividade & ")", "Contabilidade (" & ContaPoc & ")"))
                        End If
                    End If
                End If
            ElseIf PK_EncargoSase <> 0 Then
                ' SASE charges are looked up by the FK_EncargoSASE of the entry in the table read
                ' from the SASE database.
                Dim Row() As DataRow = dsNumeroFolha.Select("PK_Encargo = " & PK_EncargoSase & "")
                If Row IsNot Nothing Then
                    If Row.Count > 0 Then
                        Dim FonteFinanciamento = DataRows.Try(Of String)(Row(0), "FF", "")
                        ' The SASE activity is read from the Atividade column, whereas the
                        ' accounting charge uses the Ativ alias.
                        Dim Atividade = DataRows.Try(Of String)(Row(0), "Atividade", "")
                        If Atividade <> ActividadeReforco Or FonteFinanciamento <> NumEncReforco Then
                            Result.Add(New DTOValidadorDadosGerais(PK_EncargoSase, "RDF Nº " & DataRows.Try(Row(0), "NumeroRDF", 0) & " (" & FonteFinanciamento & "/" & Atividade & ")", "Sase (" & ContaPoc & ")"))
                        End If
                    End If
                End If
            End If
        Next

        ' Results come in entry order, with each entry checked against at most one charge.
        Return Result
    End Function

    ''' <summary>
    ''' Compares each live RDFAUT entry on a 252 account with the FCPRDF entry of the same charge,
    ''' reporting a different account prefix or a different amount.
    ''' </summary>
    Private Function Check_EncargoAutorizPagamentoDiferenteFolhaCofre(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
        Dim sWhere As String = ""
        Dim Result As New List(Of DTOValidadorDadosGerais)

        Dim TablePOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' Here an annulling entry is excluded by AnulacaoDePK_LancamentoPOC being NULL, without
        ' the ISNULL that the other checks use.
        sWhere = "select * from " & TablePOC._NomeTabela & " where (" & TablePOC._NomeTabelaPCampos & "CodigoTipoLancamento ='RDFAUT') and (" & TablePOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        sWhere = sWhere & "and (left(" & TablePOC._NomeTabelaPCampos & "ContaPOC,3)='252') and (" & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC is null) and "
        sWhere = sWhere & "(" & TablePOC._NomeTabelaPCampos & "PK_LancamentoPOC not in (select M1.AnulacaoDePK_LancamentoPOC from " & TablePOC._NomeTabela & " as M1 "
        sWhere = sWhere & "where (M1.CodigoTipoLancamento ='RDFAUT') and (M1.AnoEconomico =@AnoEconomico)  and (M1.AnulacaoDePK_LancamentoPOC >0)))"
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sWhere, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' Reads the FCPRDF entries on 252 accounts from the same year's table; these supply the
        ' account and ValorDebito the RDFAUT entries are compared with.
        sWhere = "select * from " & TablePOC._NomeTabela & " where (" & TablePOC._NomeTabelaPCampos & "CodigoTipoLancamento ='FCPRDF') and (" & TablePOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        sWhere = sWhere & "and (left(" & TablePOC._NomeTabelaPCampos & "ContaPOC,3)='252') and (" & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC is null) and "
        sWhere = sWhere & "(" & TablePOC._NomeTabelaPCampos & "PK_LancamentoPOC not in (select " & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC from " & TablePOC._NomeTabela & " as M1 "
        sWhere = sWhere & "where (" & TablePOC._NomeTabelaPCampos & "CodigoTipoLancamento ='FCPRDF') and (" & TablePOC._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico)  and (" & TablePOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC  >0)))"

        Dim dtVerba = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sWhere, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' Distinct SASE charge keys from the RDFAUT entries; when the list is empty the SASE
        ' lookup is skipped and the dictionary stays empty.
        Dim LstEncargoSase As List(Of Integer) = dt.Distinct("FK_EncargoSASE").ToList()

        Dim DicFolhaCofre As New Dictionary(Of Integer, Integer)
        If LstEncargoSase.Count > 0 Then
            ' The SASE query maps each SASE charge of the school and year that has a safe-sheet
            ' movement above 0 to that movement.
            sWhere = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                                                     DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName) _
                              .From(DALSASE.Encargo.Schema).BuildSqlStatement()

            sWhere = sWhere & "WHERE (" & DALSASE.Encargo.Columns.Fk_Escola & " = @IdEscola) AND (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND " & _
                "(" & DALSASE.Encargo.Fk_FolhaCofreMovimentoColumn.QualifiedName & " > 0) "
            sWhere = sWhere & "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
            Dim dsFolhaCofreSase = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, sWhere, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            DataTables.UnNullify(dsFolhaCofreSase)
            ' The dictionary key is the SASE charge and the value its safe-sheet movement; a SASE
            ' charge missing here is skipped in the loop.
            DicFolhaCofre = dsFolhaCofreSase.ToDictionary(Of Integer, Integer)("Pk_Encargo", "Fk_FolhaCofreMovimento")

        End If


        For Each DataRow As DataRow In dt.Rows
            Dim PK_EncargoContabil = DataRows.Try(DataRow, "FK_Encargo", 0)
            Dim PK_EncargoSase = DataRows.Try(DataRow, "FK_EncargoSAse", 0)
            ' Dots are removed before splitting on '#', so "252.1#12_3" becomes "2521#12_3" and
            ' element 0, "2521", is the account code compared below. A text without '#' still
            ' yields one element, so index 0 is always present.
            Dim ContaPOC = Replace(DataRows.Try(Of String)(DataRow, "ContaPOC", ""), ".", "")
            Dim ArrContaPoc = Split(ContaPOC, "#")

            ' An entry can span several lines with the same NumeroLancamento, so their credits are
            ' summed: credits of 100.004 and 49.996 give 150.00, which equals a debit of 150 after
            ' rounding to two places. Each line of that entry repeats the same sum, so a mismatch
            ' is reported once per line.
            Dim NumLancamento = DataRows.Try(DataRow, "NumeroLancamento", 0)
            Dim ValorRefNumLancamento As Double = 0
            Dim DataRowsLancamento() = dt.Select("NumeroLancamento = " & NumLancamento & "")
            For Each RowLanc In DataRowsLancamento
                ValorRefNumLancamento += DataRows.Try(Of Double)(RowLanc, "ValorCredito", 0)
            Next

            If PK_EncargoContabil <> 0 Then
                ' Only the first FCPRDF row of the charge is used for the account and the debit.
                Dim Row() As DataRow = dtVerba.Select("FK_Encargo = " & PK_EncargoContabil & "")
                If Row IsNot Nothing Then
                    If Row.Count > 0 Then
                        Dim ContaVerba = Replace(DataRows.Try(Of String)(Row(0), "ContaPOC", ""), ".", "")
                        Dim ArrrContaVerba = Split(ContaVerba, "#")
                        Dim ValorFolhaCofre = DataRows.Try(Of Double)(Row(0), "ValorDebito", 0)
                        ' An account mismatch is reported under the charge key; the amount is
                        ' compared only when the accounts agree.
                        If ArrContaPoc(0) <> ArrrContaVerba(0) Then
                            Result.Add(New DTOValidadorDadosGerais(PK_EncargoContabil, "Contabilidade", DataRows.Try(Of String)(DataRow, "DescricaoLancamento", "")))
                        ElseIf UtilService.Arredonda(ValorRefNumLancamento, 2) <> UtilService.Arredonda(ValorFolhaCofre, 2) Then
                            ' An amount mismatch is keyed by the entry number instead of the
                            ' charge, with the safe-sheet debit in the module text and the summed
                            ' credit after the description.
                            Result.Add(New DTOValidadorDadosGerais(NumLancamento, "Contabilidade (" & ValorFolhaCofre & ")", DataRows.Try(Of String)(DataRow, "DescricaoLancamento", "") & " (" & ValorRefNumLancamento & ")"))
                        End If
                    End If
                End If
            ElseIf PK_EncargoSase <> 0 Then
                If DicFolhaCofre.ContainsKey(PK_EncargoSase) Then
                    ' SASE entries reach their FCPRDF row through the safe-sheet movement stored
                    ' in its FK_FolhaCofreSase column, not through the charge key.
                    Dim Row() As DataRow = dtVerba.Select("FK_FolhaCofreSase = " & DicFolhaCofre(PK_EncargoSase) & "")
                    If Row IsNot Nothing Then
                        If Row.Count > 0 Then
                            Dim ContaVerba = Replace(DataRows.Try(Of String)(Row(0), "ContaPOC", ""), ".", "")
                            Dim ArrrContaVerba = Split(ContaVerba, "#")
                            Dim ValorFolhaCofre = DataRows.Try(Of Double)(Row(0), "ValorDebito", 0)
                            If ArrContaPoc(0) <> ArrrContaVerba(0) Then
                                Result.Add(New DTOValidadorDadosGerais(PK_EncargoSase, "SASE", DataRows.Try(Of String)(DataRow, "DescricaoLancamento", "")))
                            ElseIf UtilService.Arredonda(ValorRefNumLancamento, 2) <> UtilService.Arredonda(ValorFolhaCofre, 2) Then
                                Result.Add(New DTOValidadorDadosGerais(NumLancamento, "SASE (" & ValorFolhaCofre & ")", DataRows.Try(Of String)(DataRow, "DescricaoLancamento", "") & " (" & ValorRefNumLancamento & ")"))
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' Sorting by PK_Registo mixes charge keys and entry numbers into one ascending list.
        Return Result.OrderBy(Function(x) x.PK_Registo).ToList
    End Function

End Class
End Namespace
