' Performs one-off maintenance on the accounting database. One method guards a once-only task by
' recording keys in a tracking table, which it creates the first time it is needed. Two methods
' deal with repeated safe-sheet (folha cofre) document numbers for a school and year: one lists
' the repeated numbers and the other renumbers every sheet after a given number, optionally
' carrying the change into the SASE data. The others rewrite entry descriptions whose RDF number
' no longer matches the linked commitment, link commitment products to needs-relation values, and
' reclassify a 2016 revenue rubric. The methods share no state; each creates its own helper
' services and writes its own log entries.
Imports System.Collections.Generic
Imports System.Data
Imports System.Text

Namespace DAL
Partial Public Class AuxiliosService

    ''' <summary>
    ''' Returns False and records Key when no matching row exists yet, and returns True without
    ''' writing when one does. A first call therefore sees False and a repeat call sees True, which
    ''' lets a caller run a task once per key, or once per key per day.
    ''' </summary>
    Public Function CheckTarefasCorridasArranque(ByVal Key As String, ByVal Data As Date) As Boolean
        Dim strSQL As String = ""
        Dim tRowsUtilizadores As DataTable
        Dim notExiste As Boolean = False
        Dim UtilService As New UtilService
        Try
            ' The table is created on first use so the SELECT and INSERT below never target a
            ' missing table.
            If UtilService.VerificaExisteTabela("D_RunStartTask") = False Then
                strSQL = "CREATE TABLE [dbo].[D_RunStartTask] (PK_RunStartStask INT IDENTITY PRIMARY KEY, ValorKey VARCHAR(255) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(255) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(255) NULL)"
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.EmptyParam)
            End If
            strSQL = ""
            ' A Date compared with Nothing is compared with the default Date, so passing the
            ' default value matches the key on any day. Any other value matches only rows created
            ' on that calendar day; for example, day 5 of month 3 adds MONTH(CreatedOn)=3 AND
            ' DAY(CreatedOn)=5 to the year test.
            If Data = Nothing Then
                strSQL = "SELECT PK_RunStartStask FROM D_RunStartTask WHERE ValorKey = @Key "
            Else
                strSQL = "SELECT PK_RunStartStask FROM D_RunStartTask WHERE ValorKey = @Key AND YEAR(CreatedOn)=" & Data.Year & " AND MONTH(CreatedOn)=" & Data.Month & " AND DAY(CreatedOn)=" & Data.Day & " "
            End If

            tRowsUtilizadores = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter(Of String)("Key", Key))
            ' Only the first row is inspected; a non-null key there sets notExiste to True, which
            ' despite the name means the key is already recorded.
            If tRowsUtilizadores.Rows.Count <> 0 Then
                If Not tRowsUtilizadores.Rows(0)(0) Is DBNull.Value Then
                    notExiste = True
                End If
            End If
            If notExiste = False Then
                ' CreatedOn is stamped with the server's GETDATE(), which is the value the per-day
                ' filter above compares against on later calls.
                strSQL = "INSERT INTO D_RunStartTask (ValorKey, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (@Key, GETDATE(), '', GETDATE(), '')"
                MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter(Of String)("Key", Key))
                Return notExiste
            Else
                Return notExiste
            End If
        Catch ex As Exception
            ' Rethrows as a plain Exception whose message is the full text of the original, so
            ' callers cannot catch by the original exception type.
            Throw New Exception(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Groups the school's sheets for the year by document number and keeps only numbers used more
    ''' than once; for example, numbers 1, 2, 2, 3, 3, 3 give the list 2, 3.
    ''' </summary>
    Public Function GetNumeracaoFolhCofreRepetida(IDEscola As Integer, Ano As Integer) As List(Of Integer)
        Dim strSQL As String

        strSQL = "SELECT " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_FolhaCofre & " "
        strSQL &= "WHERE (" & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @Ano) and (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        strSQL &= "group by " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "
        strSQL &= "having count(" & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ") > 1 "

        Dim tRows = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                MilaLia.Core.SQL.Parameter("Ano", Ano),
                MilaLia.Core.SQL.Parameter("IDEscola", IDEscola)
                )

        ' The distinct values are read from the column named NumeroDocumento, so the selected
        ' column must come back under that name.
        Dim lista As List(Of Integer) = CType(MilaLia.Core.Extensions.Data.DataTables.Distinct(tRows, "NumeroDocumento"), IEnumerable(Of Integer)).ToList()

        Return lista
    End Function

    ''' <summary>
    ''' Gives consecutive numbers, starting at UltimoNumeroCorreto + 1, to every sheet of the school
    ''' and year numbered above UltimoNumeroCorreto. Sheets are taken in date order. For example,
    ''' with UltimoNumeroCorreto = 10 and sheets numbered 12, 11, 11 in date order, they become 11,
    ''' 12, 13.
    ''' </summary>
    Public Sub UpdateNumeracaoFolhaCofre(IDEscola As Integer, Ano As Integer, UltimoNumeroCorreto As Integer, UsaASE As Boolean, UtilizadorLOG As String)

        Dim strSQL As String = ""
        Dim UtilService As New UtilService

        ' The log entry is written before any row is read, so it exists even when nothing is
        ' renumbered.
        UtilService.SaveRegistoLOG(Ano, "AUXILIO NUMERACAO FOLHA COFRE", "Corrigiu Folha Cofre a Partir do Numero " & UltimoNumeroCorreto, Nothing, UtilizadorLOG)

        strSQL = "SELECT " & DALContab.M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & ", "
        strSQL &= DALContab.M_FolhaCofre.DataColumn.QualifiedName & " "
        strSQL &= "FROM " & DALContab.Tables.M_FolhaCofre & " "
        strSQL &= "WHERE (" & DALContab.M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " > @UltimoNumeroCorreto) AND (" & DALContab.M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        ' Ordering by date first makes the new numbers follow the calendar, with the old number
        ' breaking ties between sheets of the same date.
        strSQL &= "ORDER BY " & DALContab.M_FolhaCofre.DataColumn.QualifiedName & ", " & DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "

        Dim tRows = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                            MilaLia.Core.SQL.Parameter("Ano", Ano),
                            MilaLia.Core.SQL.Parameter("UltimoNumeroCorreto", UltimoNumeroCorreto),
                            MilaLia.Core.SQL.Parameter("IDEscola", IDEscola)
                            )

        ' With no sheets above the given number, the method returns here, and the SASE update
        ' below is skipped as well.
        If tRows.Rows.Count = 0 Then Exit Sub

        ' The date of the first sheet in date order is kept as the starting point passed to the
        ' SASE update.
        Dim DataCorreto As Date = MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(tRows.Rows(0), DALContab.M_FolhaCofre.Columns.Data, Nothing)

        For Each tRow As DataRow In tRows.Rows
            ' The counter advances before the IsNew check, so a skipped row still uses up a number
            ' and leaves a gap in the sequence.
            UltimoNumeroCorreto += 1
            Dim PK_FolhaCofre = MilaLia.Core.Extensions.Data.DataRows.Try(tRow, "PK_FolhaCofre", 0)

            Dim FolhaCofre As New DALContab.M_FolhaCofre(PK_FolhaCofre)

            ' A sheet that does not load as an existing record is skipped, so Save is only called
            ' on loaded sheets.
            If FolhaCofre.IsNew Then
                Continue For
            End If
            FolhaCofre.NumeroDocumento = UltimoNumeroCorreto
            ' Each sheet is saved on its own. If an exception occurs partway through, the sheets
            ' before it are already renumbered.
            FolhaCofre.Save("AUXILIO NUMERACAO FOLHA COFRE")
        Next

        'FAZER AS ALTERACOES AO SASE
        If Ano >= 2016 AndAlso UsaASE Then
            ' The SASE numbering is only updated for years from 2016 onwards, and only when UsaASE
            ' is set.
            Dim FolhaCofreSaseService As New FolhaCofreSaseService
            FolhaCofreSaseService.UpdateNumDocsFolhaCofreSASE(Ano, IDEscola, DataCorreto, UtilizadorLOG)
        End If

    End Sub

    ''' <summary>
    ''' Runs two passes over the year's POC entry table: one for entries linked through FK_Encargo
    ''' to commitments of school 1, and one for entries linked through FK_EncargoSASE with school
    ''' -1. In each pass, the first number in a description starting with "RDF Nº" is replaced by
    ''' the commitment's NumeroRDF. The UPDATEs of a pass are sent together as a single batch, and
    ''' each pass is logged separately.
    ''' </summary>
    Public Sub CorrigeDescricoesLancamentosPOC_Compromissos(ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)
        Dim UtilService As New UtilService
        Dim descricaoLogQualalin As New StringBuilder
        Dim descricaoLogSASE As New StringBuilder
        Dim strDescLogQualalin, strDescLogSase As String

        ' The entry table depends on the year; _NomeTabela names the table and _NomeTabelaPCampos
        ' is the prefix put before each column name.
        Dim TableNamePOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sqlQueryRDFsQualalin As String = DALContab.DB.Select(TableNamePOC._NomeTabelaPCampos & "PK_LancamentoPOC", TableNamePOC._NomeTabelaPCampos & "FK_Encargo AS FK_Encargo",
                               TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento AS DescricaoLancamento", DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " AS NumeroRDF").From(TableNamePOC._NomeTabela).InnerJoin(DALContab.Tables.M_Encargo, DALContab.M_Encargo.Columns.PK_Encargo, TableNamePOC._NomeTabela, "FK_Encargo").BuildSqlStatement()

        ' The WHERE clause is appended as text after the built statement, so the builder output
        ' must end without a WHERE of its own.
        sqlQueryRDFsQualalin &= "WHERE " & TableNamePOC._NomeTabelaPCampos & "FK_Encargo >0 AND " & TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento LIKE 'RDF Nº%' "
        sqlQueryRDFsQualalin &= "AND " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & ">0 "
        ' Entries whose description already contains the RDF number anywhere are excluded. The
        ' test is a substring match, so number 12 counts as present in "RDF Nº 123" and that entry
        ' is not selected.
        sqlQueryRDFsQualalin &= "AND " & TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento NOT LIKE '%'+ CAST(" & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " AS VARCHAR(50)) +'%' "
        ' School 1 limits this pass to ordinary commitments; the SASE pass uses -1.
        sqlQueryRDFsQualalin &= "AND " & TableNamePOC._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & "=1"
        'Qualalin
        Dim RDFS As DataTable
        RDFS = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlQueryRDFsQualalin,
                                     MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))

        Dim strbuilder As New StringBuilder
        For Each DataRow As DataRow In RDFS.Rows
            ' Rows with a zero key, zero commitment, empty description or zero RDF number are
            ' skipped instead of being used to build an update.
            Dim PK = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "PK_LancamentoPOC", 0)
            If PK = 0 Then
                Continue For
            End If
            Dim IdEncargo As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "FK_Encargo", 0)
            If IdEncargo = 0 Then
                Continue For
            End If
            Dim DescricaoLancamento As String = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "DescricaoLancamento", "")
            If DescricaoLancamento = "" Then
                Continue For
            End If
            Dim NumeroRDFEncargo As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "NumeroRDF", 0)
            If NumeroRDFEncargo = 0 Then
                Continue For
            End If

            ' \b(\d+) matches the first run of digits that starts at a word boundary, and the
            ' count of 1 replaces only that run. For example, "RDF Nº 45 - obra" with NumeroRDF 47
            ' becomes "RDF Nº 47 - obra".
            Dim pattern As String = "\b(\d+)"
            Dim re As New System.Text.RegularExpressions.Regex(pattern)
            Dim strDescricaoCorrigida As String = re.Replace(DescricaoLancamento, NumeroRDFEncargo.ToString(), 1) 'Replace first occurence

            ' The update is only built when the corrected text still has the "RDF Nº" prefix and
            ' contains the number; the Integer is converted to a string for Contains.
            If Not strDescricaoCorrigida.Contains("RDF Nº") Or Not strDescricaoCorrigida.Contains(NumeroRDFEncargo) Then
                Continue For
            End If
            ' The corrected description is embedded as a literal after EscapeToSql, and the
            ' integer key is concatenated directly.
            Dim strSQLToUpdate As String = "UPDATE " & TableNamePOC._NomeTabela & " SET " & TableNamePOC._NomeTabelaPCampos &
                                "DescricaoLancamento = '" & MilaLia.Core.Extensions.StringExt.EscapeToSql(strDescricaoCorrigida) & "' " &
                    "WHERE " & TableNamePOC._NomeTabelaPCampos & "PK_LancamentoPOC = " & PK & ";"

            ' Statements are only collected here; they run as one batch after the loop.
            strbuilder.AppendLine(strSQLToUpdate)

            ' The log stops growing once it reaches 500 characters. An entry that would bring it
            ' to 500 or more is dropped, but a shorter one later can still fit. For example, at
            ' 480 characters an entry of 30 is dropped and a later entry of 15 is kept (495).
            Dim lenStrLogBuilder = descricaoLogQualalin.Length
            If lenStrLogBuilder >= 500 Then
                Continue For
            End If

            ' The log records the description as it was before correction, next to the RDF number
            ' it is corrected to.
            Dim RDFLog As String = "RDF Enc:" & NumeroRDFEncargo & " Desc. Lancto:" & DescricaoLancamento & ";"
            If lenStrLogBuilder + RDFLog.Length >= 500 Then
                Continue For
            End If

            descricaoLogQualalin.Append(RDFLog)
        Next

        If strbuilder.Length > 0 Then
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strbuilder.ToString, MilaLia.Core.SQL.EmptyParam)
        End If

        strDescLogQualalin = descricaoLogQualalin.ToString()
        ' The checks above keep the log under 500 characters, so this cut only guards the size
        ' passed to the log.
        If strDescLogQualalin.Length > 500 Then strDescLogQualalin = strDescLogQualalin.Substring(0, 500)

        ' No log is written when no entry fitted, even if updates were executed; this happens when
        ' every entry alone reaches 500 characters.
        If strDescLogQualalin.Length > 0 Then 'Descricao da alteração dos RFD's POC 
            Call UtilService.SaveRegistoLOG(AnoEconomico, "ALTERAÇÂO DA DESCRIÇÃO DOS LANÇAMENTOS COMPROMISSOS CONTAB", strDescLogQualalin, Nothing, UtilizadorLOG)
        End If

        'SASE
        sqlQueryRDFsQualalin = DALContab.DB.Select(TableNamePOC._NomeTabelaPCampos & "PK_LancamentoPOC", TableNamePOC._NomeTabelaPCampos & "FK_EncargoSASE AS FK_EncargoSASE",
                               TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento AS DescricaoLancamento", DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " AS NumeroRDF").From(TableNamePOC._NomeTabela).InnerJoin(DALContab.Tables.M_Encargo, DALContab.M_Encargo.Columns.FK_EncargoSASE, TableNamePOC._NomeTabela, "FK_EncargoSASE").BuildSqlStatement()

        ' The SASE pass repeats the main pass but joins through FK_EncargoSASE, so it only finds
        ' entries linked to SASE commitments.
        sqlQueryRDFsQualalin &= "WHERE " & TableNamePOC._NomeTabelaPCampos & "FK_EncargoSASE >0 AND " & TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento LIKE 'RDF Nº%' "
        sqlQueryRDFsQualalin &= "AND " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & ">0 "
        sqlQueryRDFsQualalin &= "AND " & TableNamePOC._NomeTabelaPCampos & "DescricaoLancamento NOT LIKE '%'+ CAST(" & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " AS VARCHAR(50)) +'%' "
        ' School -1 limits this pass to SASE commitments.
        sqlQueryRDFsQualalin &= "AND " & TableNamePOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico AND " & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & "=-1"

        RDFS = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlQueryRDFsQualalin,
                                     MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        ' A new builder keeps the main pass's statements from being executed a second time.
        strbuilder = New StringBuilder
        For Each DataRow As DataRow In RDFS.Rows
            Dim PK = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "PK_LancamentoPOC", 0)
            If PK = 0 Then
                Continue For
            End If
            Dim IdEncArgo As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "FK_EncargoSASE", 0)
            If IdEncArgo = 0 Then
                Continue For
            End If
            Dim DescricaoLancamento As String = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "DescricaoLancamento", "")
            If DescricaoLancamento = "" Then
                Continue For
            End If
            Dim NumeroRDFEncargo As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(DataRow, "NumeroRDF", 0)
            If NumeroRDFEncargo = 0 Then
                Continue For
            End If

            Dim pattern As String = "\b(\d+)"
            Dim re As New System.Text.RegularExpressions.Regex(pattern)
            ' Same first-number replacement as the main pass.
            Dim strDescricaoCorrigida As String = re.Replace(DescricaoLancamento, NumeroRDFEncargo.ToString(), 1) 'Replace first occurence

            If Not strDescricaoCorrigida.Contains("RDF Nº") Or Not strDescricaoCorrigida.Contains(NumeroRDFEncargo) Then
                Continue For
            End If

            Dim strSQLToUpdate As String = "UPDATE " & TableNamePOC._NomeTabela & " SET " & TableNamePOC._NomeTabelaPCampos &
                    "DescricaoLancamento ='" & MilaLia.Core.Extensions.StringExt.EscapeToSql(strDescricaoCorrigida) & "' " &
                    "WHERE " & TableNamePOC._NomeTabelaPCampos & "PK_LancamentoPOC = " & PK & ";"

            strbuilder.AppendLine(strSQLToUpdate)

            Dim lenStrLogBuilder = descricaoLogSASE.Length
            If lenStrLogBuilder >= 500 Then
                Continue For
            End If

            Dim RDFLog As String = "RDF Enc:" & NumeroRDFEncargo & " Desc. Lancto:" & DescricaoLancamento & ";"
            If lenStrLogBuilder + RDFLog.Length >= 500 Then
                Continue For
            End If

            descricaoLogSASE.Append(RDFLog)

        Next

        ' The SASE batch runs separately from the main batch, so a failure here leaves the main
        ' pass's updates already applied.
        If strbuilder.Length > 0 Then
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strbuilder.ToString, MilaLia.Core.SQL.EmptyParam)
        End If

        strDescLogSase = descricaoLogSASE.ToString()
        If strDescLogSase.Length > 500 Then strDescLogSase = strDescLogSase.Substring(0, 500)

        If strDescLogSase.Length > 0 Then 'Descricao da alteração dos RFD's POC 
            ' Logged under a separate SASE title so the two passes can be told apart in the log.
            Call UtilService.SaveRegistoLOG(AnoEconomico, "ALTERAÇÂO DA DESCRIÇÃO DOS LANÇAMENTOS COMPROMISSOS SASE", strDescLogSase, Nothing, UtilizadorLOG)
        End If

    End Sub

    ''' <summary>
    ''' Links a commitment's products to the values of a needs relation. The first query finds the
    ''' commitment's product link rows that are still unlinked (FK_RelacaoNecessidadesValor = 0),
    ''' and the second loads the relation's values. Each value then links to the commitment product
    ''' that has the same FK_Produto.
    ''' </summary>
    Public Sub UpdateProdutosCompromissoRelacaoNecessidades(idencargo As Integer, idrnecess As Integer)

        Dim tRowsSomaRowEncargoProduto = DALContab.DB.Select(DALContab.M_EncargoProduto.Columns.PK_EncargoProduto,
                           DALContab.M_EncargoProduto.Columns.FK_Produto,
                           DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.PK_EncargoProdutoRelNecessidadesValor).From(DALContab.M_EncargoProduto.Schema).InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, DALContab.M_EncargoProduto.PK_EncargoProdutoColumn).Where(DALContab.M_EncargoProduto.Columns.FK_Encargo).IsEqualTo(idencargo).And(DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(0).ExecuteDataSet.Tables(0)

        ' Loads every value of the needs relation; their FK_Produto values are what the commitment
        ' products are matched against below.
        Dim tRowsSomaRowRelNecessidades = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor,
                                                              DALContab.M_RelacaoNecessidadesValores.Columns.FK_Produto,
                                                              DALContab.M_RelacaoNecessidadesValores.Columns.ValorTotalComIva).From(DALContab.M_RelacaoNecessidadesValores.Schema).Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(idrnecess).ExecuteDataSet.Tables(0)

        Dim UPDATE_MULTIPLE As String
        ' Only when no unlinked link rows exist and the relation has values does the method fall
        ' back to the product of the relation's first value.
        If tRowsSomaRowEncargoProduto.Rows.Count = 0 Then
            If tRowsSomaRowRelNecessidades.Rows.Count > 0 Then
                Dim idProduto = -1
                Dim IdEncargoProduto = -1

                'procuramos pelo produto
                idProduto = MilaLia.Core.Extensions.Data.DataRows.Try(tRowsSomaRowRelNecessidades.Rows(0), "Fk_Produto", 0)

                'verificamos se existe na M_EncargoProduto
                tRowsSomaRowEncargoProduto = DALContab.DB.Select(DALContab.M_EncargoProduto.Columns.PK_EncargoProduto,
                                                     DALContab.M_EncargoProduto.Columns.FK_Produto, " 0 AS PK_EncargoProdutoRelNecessidadesValor ").From(DALContab.M_EncargoProduto.Schema).Where(DALContab.M_EncargoProduto.Columns.FK_Encargo).IsEqualTo(idencargo).And(DALContab.M_EncargoProduto.Columns.FK_Produto).IsEqualTo(idProduto).ExecuteDataSet.Tables(0)

                ' If the commitment has no product for that FK_Produto, one is created from the
                ' commitment's ValorTotalComIva. Its keys are then added to the table so the loop
                ' below can link it.
                If tRowsSomaRowEncargoProduto.Rows.Count = 0 Then
                    'nao existe na M_EncargoProduto
                    'ter que a inserir
                    Dim objEncargo As New DALContab.M_Encargo(idencargo)

                    Dim objEncargoProdutoDto = New DALDTOs.DTOEncargoProduto(0, idProduto, 0, 0, "", objEncargo.ValorTotalComIva, 1, 0.0, 1.0, objEncargo.ValorTotalComIva, False, 1.0, objEncargo.ValorTotalComIva, 1, "", 0, Nothing, 0.0, False)

                    Dim EncargosService As New EncargosService

                    Dim ListaProdutos As List(Of DALDTOs.DTOEncargoProduto) = {objEncargoProdutoDto}.ToList()

                    Dim tups = EncargosService.SaveProdutoEncargo(ListaProdutos, idencargo, "AUXILIO ASSOCIAR RELACAO AO COMPROMISSO")

                    ' Values are added by column position in the query above: Item1 becomes
                    ' PK_EncargoProduto and Item2 becomes PK_EncargoProdutoRelNecessidadesValor.
                    tRowsSomaRowEncargoProduto.Rows.Add(tups(0).Item1, idProduto, tups(0).Item2)
                End If
            End If
        End If

        UPDATE_MULTIPLE = ""
        For Each rowEncargoProduto As DataRow In tRowsSomaRowEncargoProduto.Rows

            ' When the row came from the fallback query without insertion, its link key is the
            ' literal 0 selected there.
            Dim idEncargoProduto = MilaLia.Core.Extensions.Data.DataRows.Try(rowEncargoProduto, "Pk_EncargoProduto", 0)
            Dim idProduto = MilaLia.Core.Extensions.Data.DataRows.Try(rowEncargoProduto, "Fk_Produto", 0)

            ' Every relation value with the same product matches. Each one adds an UPDATE to the
            ' same link row, so the last one in the batch is the value that stays.
            Dim row2 As DataRow() = tRowsSomaRowRelNecessidades.Select("Fk_Produto = " & idProduto)
            If row2.Count = 0 Then
                Continue For
            End If

            Dim idEncargoProdutoRelacaoNecessidade = MilaLia.Core.Extensions.Data.DataRows.Try(rowEncargoProduto, "PK_EncargoProdutoRelNecessidadesValor", 0)

            For Each rowRelNecessidades As DataRow In row2
                Dim PK_RelacaoNecessidadesValor = MilaLia.Core.Extensions.Data.DataRows.Try(rowRelNecessidades, "PK_RelacaoNecessidadesValor", 0)

                ' Each value gets two UPDATEs: one points the link row at the value, and the other
                ' sets both FK_RequisicaoProduto and FK_RegistoDiarioFaturas on the value to
                ' idencargo.
                UPDATE_MULTIPLE &= " UPDATE M_EncargoProdutoRelNecessidadesValor SET FK_RelacaoNecessidadesValor = " & PK_RelacaoNecessidadesValor & " WHERE PK_EncargoProdutoRelNecessidadesValor = " & idEncargoProdutoRelacaoNecessidade
                UPDATE_MULTIPLE &= "; UPDATE M_RelacaoNecessidadesValores SET FK_RequisicaoProduto = " & idencargo & " , FK_RegistoDiarioFaturas = " & idencargo & " WHERE (PK_RelacaoNecessidadesValor = " & PK_RelacaoNecessidadesValor & ") "
            Next

        Next

        ' Nothing is executed when no product matched a relation value.
        If UPDATE_MULTIPLE <> "" Then
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, UPDATE_MULTIPLE, MilaLia.Core.SQL.EmptyParam)
        End If
    End Sub

    ''' <summary>
    ''' Works only on year 2016. It renames the revenue rubric 06.05.01.01.12 of the funding source
    ''' found via FF_129 to 06.03.01.01.10 'AC DGESTE', relabels the budget rubrics that point at
    ''' it, and reclassifies the unpaid revenues. A single log entry records the revenue key.
    ''' </summary>
    Public Sub UpdateRubrica0605010112(UtilizadorLOG As String)
        Dim strSQL As String
        Dim idrecestado As Integer
        Dim TabelasService As New TabelasService
        Dim idff = TabelasService.GetPKFonteFinanciamentoPeloNumero(2016, FFService.GetFF_129(2016, ""))

        ' Without a matching funding source the method returns before any change, and no log entry
        ' is written.
        If idff = 0 Then Exit Sub

        strSQL = "SELECT PK_ReceitaEstado "
        strSQL &= "FROM D_ReceitasEstado "
        strSQL &= "WHERE (AnoEconomico = 2016) AND (FK_FonteFinanciamento = @IDFF) AND (Rubrica = '06.05.01.01.12') "
        ' Grouping by the primary key keeps one row per revenue, and only the first is used.
        strSQL &= "GROUP BY PK_ReceitaEstado"

        Dim tRows = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL,
                                            MilaLia.Core.SQL.Parameter("IDFF", idff)
                                            )

        idrecestado = 0
        ' The revenue row and its budget rubrics are only changed when the revenue is found;
        ' idrecestado stays 0 otherwise.
        If tRows.Rows.Count > 0 Then
            idrecestado = MilaLia.Core.Extensions.Data.DataRows.Try(tRows.Rows(0), "PK_ReceitaEstado", 0)
            strSQL = "UPDATE D_ReceitasEstado SET Rubrica = '06.03.01.01.10', Designacao = 'Administração Central DGESTE', Abreviatura= 'AC DGESTE', ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (PK_ReceitaEstado = " & idrecestado & ")"
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

            strSQL = "UPDATE D_RubricasOrcamentais SET Descricao = 'AC DGESTE', ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (FK_ReceitaEstado = " & idrecestado & ")"
            MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
        End If

        ' Runs even when no revenue row was found, and filters on the literal source number 129
        ' rather than on idff.
        strSQL = "UPDATE M_ReceitasNaoCobradas SET ClassificacaoReceita = '06.03.01.01.10', ModifiedON = GETDATE(), ModifiedBy = @UtilizadorLOG WHERE (ClassificacaoReceita = '06.05.01.01.12') AND (FonteFinanciamento = 129) AND (AnoEconomico = 2016)"
        MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, MilaLia.Core.SQL.Parameter("UtilizadorLOG", UtilizadorLOG))

        Dim UtilService As New UtilService
        ' The log records idrecestado, which is 0 when no revenue row was found.
        UtilService.SaveRegistoLOG(2016, "AUXILIO CORRIGIR RUBRICA 06.05.01.01.12", "Alterou PKReceita " & idrecestado, Nothing, UtilizadorLOG)

    End Sub

End Class
End Namespace
