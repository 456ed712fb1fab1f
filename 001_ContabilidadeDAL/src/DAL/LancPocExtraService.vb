' Reads, proposes and checks the extra data of POC accounting entries. This data covers cabimento,
' compromisso and autorização numbers and dates, plus budget change, process, invoice and supplier
' fields, kept per school and year. Every query first resolves a table from the year through
' UtilsSNCService, so the year a caller passes also chooses which table is read. Rows become
' DTOLancamentoContaPOCExtra objects, with missing numbers set to 0 and missing text or dates set
' to empty strings. When an entry has no row yet, the single-entry read proposes next numbers,
' using other services and the payroll-sheet lookup GetNumCabimentoOuCompromisso. The Check
' methods tell whether another school already uses a number, and the GetUltimo methods return
' per-school maxima.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL
''' <summary>
''' Holds no state, so any instance behaves the same. Each method builds its own query against the
''' Contabilidade provider.
''' </summary>
Public Class LancPocExtraService

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Passes every argument unchanged to
    ''' SaveInGetFromTableLancPocService.SaveLancPoc_LancamentosPOCExtra and adds nothing of its
    ''' own.
    ''' </summary>
    Public Sub SaveLancamentoPOCExtra(IDEscola As Integer, PKLancamento As Integer, Ano As Integer, NumeroLancamentoPOC As Integer, DTO As DTOLancamentoContaPOCExtra, UtilizadorLOG As String)


        SaveInGetFromTableLancPocService.SaveLancPoc_LancamentosPOCExtra(IDEscola, PKLancamento, Ano, NumeroLancamentoPOC, DTO, UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Returns one DTO for each stored row that matches the school, the year and any of the given
    ''' entry numbers. An entry with several rows yields several DTOs, and since there is no ORDER
    ''' BY, the order is whatever the database returns.
    ''' </summary>
    Public Function GetLancamentoPOCExtra(FKEscola As Integer, Ano As Integer, LNumLancamentos As List(Of Integer)) As List(Of DTOLancamentoContaPOCExtra)

        Dim lDTOLancamento As New List(Of DTOLancamentoContaPOCExtra)
        ' An empty list returns at once, so no query runs and BuildIN never receives an empty
        ' list.
        If LNumLancamentos.Count = 0 Then Return lDTOLancamento

        Dim Tab As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        ' Only SELECT and FROM come from the SubSonic builder. The WHERE clause is appended as raw
        ' text, so each fragment ends in a space to stay apart from the next one.
        Dim sSql As String = DB.Select(Tab._NomeTabela & ".* ").From(Tab._NomeTabela).BuildSqlStatement()
        sSql &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & Tab._NomeTabelaPCampos & "Ano = @Ano) "
        ' The entry numbers are written into the SQL text through BuildIN, while school and year
        ' go in as the @FKEscola and @Ano parameters passed to SQL.Q below.
        sSql &= "AND (" & Tab._NomeTabelaPCampos & "NumeroLancamentoPOC IN " & UtilService.BuildIN(LNumLancamentos, "") & ") "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano))

        For Each Row As DataRow In dt.Rows
            Dim PK_LancamentoPOCDadosExtra As Integer = DataRows.Try(Row, "PK_LancamentoPOCDadosExtra", 0)
            Dim NumeroLancamentoPOC As Integer = DataRows.Try(Row, "NumeroLancamentoPOC", 0) ' NumeroLancamento
            Dim NumeroCabimento As Integer = DataRows.Try(Row, "NumeroCabimento", 0)
            Dim DataCabimento As String = ""
            ' The null check comes before the Try, so a null date gives an empty string instead of
            ' a formatted 1900-01-01 default.
            If Row("DataCabimento") IsNot DBNull.Value Then
                DataCabimento = DataRows.Try(Of Date)(Row, "DataCabimento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If

            Dim NumeroAutorizacao As Integer = DataRows.Try(Row, "NumeroAutorizacao", 0)
            Dim DataAutorizacao As String = ""
            If Row("DataAutorizacao") IsNot DBNull.Value Then
                DataAutorizacao = DataRows.Try(Of Date)(Row, "DataAutorizacao", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If

            Dim NumeroCompromisso As Integer = DataRows.Try(Row, "NumeroCompromisso", 0)
            Dim DataCompromisso As String = ""
            If Row("DataCompromisso") IsNot DBNull.Value Then
                DataCompromisso = DataRows.Try(Of Date)(Row, "DataCompromisso", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If
            Dim NumAlteracaoOrcamental As Integer = DataRows.Try(Row, "NumAlteracaoOrcamental", 0)
            Dim NExp As String = DataRows.Try(Of String)(Row, "NExp", "")
            Dim NCab As String = DataRows.Try(Of String)(Row, "NCab", "")
            Dim NComp As String = DataRows.Try(Of String)(Row, "NComp", "")
            Dim NProc As String = DataRows.Try(Of String)(Row, "NProc", "")
            Dim MntDoc As Double = DataRows.Try(Of Double)(Row, "MntDoc", 0)
            Dim NFat As String = DataRows.Try(Of String)(Row, "NFat", "")
            ' DataFatura is read as text and passed on as stored, unlike the three dates above,
            ' which are formatted.
            Dim DataFatura As String = DataRows.Try(Of String)(Row, "DataFatura", "")
            Dim NIFFornecedor As String = DataRows.Try(Of String)(Row, "NIFFornecedor", "")
            Dim NacionalidadeFornecedor As String = DataRows.Try(Of String)(Row, "NacionalidadeFornecedor", "")
            Dim ValorRDF As Double = DataRows.Try(Of Double)(Row, "ValorRDF", 0)


            ' The constructor takes the autorização pair before the compromisso pair; the blank
            ' DTO in the single-entry overload uses the same positional order.
            lDTOLancamento.Add(New DTOLancamentoContaPOCExtra(PK_LancamentoPOCDadosExtra, NumeroLancamentoPOC, NumeroCabimento, DataCabimento, NumeroAutorizacao, DataAutorizacao, NumeroCompromisso, DataCompromisso, NumAlteracaoOrcamental, NExp, NCab, NComp, NProc, MntDoc, NFat, DataFatura, NIFFornecedor, NacionalidadeFornecedor, ValorRDF))
        Next

        Return lDTOLancamento
    End Function

    ''' <summary>
    ''' Maps each requested entry number to its NumAlteracaoOrcamental. Entry numbers with no row
    ''' are simply absent from the result, and an empty input list returns an empty dictionary
    ''' without a query.
    ''' </summary>
    Public Function GetNumerosALteracaoOrcamental(FKEscola As Integer, Ano As Integer, LNumLancamentos As List(Of Integer)) As Dictionary(Of Integer, Integer)
        Dim res As New Dictionary(Of Integer, Integer)
        If LNumLancamentos.Count = 0 Then Return res

        Dim Tab As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        ' The DISTINCT prefix sits in the first column string, so it applies to the pair of entry
        ' number and budget change number.
        Dim sSql As String = DB.Select("DISTINCT " & Tab._NomeTabelaPCampos & "NumeroLancamentoPOC", Tab._NomeTabelaPCampos & "NumAlteracaoOrcamental").From(Tab._NomeTabela).BuildSqlStatement()
        sSql &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & Tab._NomeTabelaPCampos & "Ano = @Ano) "
        sSql &= "AND (" & Tab._NomeTabelaPCampos & "NumeroLancamentoPOC IN " & UtilService.BuildIN(LNumLancamentos, "") & ") "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano))

        For Each Row As DataRow In dt.Rows
            Dim NumeroLancamentoPOC As Integer = DataRows.Try(Row, "NumeroLancamentoPOC", 0)
            Dim NumAlteracaoOrcamental As Integer = DataRows.Try(Row, "NumAlteracaoOrcamental", 0)

            ' If one entry has two distinct budget change numbers, only the first row read is
            ' kept. For example, rows (7,2) then (7,3) give {7: 2}, and with no ORDER BY which row
            ' comes first is not fixed.
            If Not res.ContainsKey(NumeroLancamentoPOC) Then
                res.Add(NumeroLancamentoPOC, NumAlteracaoOrcamental)
            End If
        Next

        Return res
    End Function

    ''' <summary>
    ''' Finds the cabimento number (Cabimento True, entry type FOLHASVCAB) or the compromisso number
    ''' (False, FOLHASVCOMP) already used by a payroll sheet's entries in a year. It joins the
    ''' entries table to the extra table on NumeroLancamentoPOC = NumeroLancamento.
    ''' </summary>
    Public Function GetNumCabimentoOuCompromisso(Cabimento As Boolean, FkFolhaVenc As Integer, AnoEconomico As Integer) As Integer

        Dim TabPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabPOCExtra As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(AnoEconomico)

        ' Both branches alias the column as Numero, so the final read does not depend on the
        ' branch taken.
        Dim SqlQuery As String = TabPOCExtra._NomeTabelaPCampos & "NumeroCabimento as Numero "
        Dim Tipo As String = OrigemLancamento.FOLHASVCAB.NomeReduzido
        If Cabimento = False Then
            SqlQuery = TabPOCExtra._NomeTabelaPCampos & "NumeroCompromisso as Numero "
            Tipo = OrigemLancamento.FOLHASVCOMP.NomeReduzido
        End If

        ' TOP 1 together with ORDER BY NumeroLancamento DESC takes the number from the sheet's
        ' highest-numbered matching entry.
        Dim sSql As String = DB.Select("TOP 1 " & SqlQuery).From(TabPOC._NomeTabela).InnerJoin(TabPOCExtra._NomeTabela, "NumeroLancamentoPOC", TabPOC._NomeTabela, "NumeroLancamento").BuildSqlStatement()
        ' With FkFolhaVenc 0 or negative, the > 0 condition and the equality below cannot both
        ' hold, so no row matches and the result is 0.
        sSql &= "WHERE " & TabPOC._NomeTabelaPCampos & "FK_FolhaVencimentos > 0 AND " & TabPOC._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
        ' The same @AnoEconomico parameter bounds both tables, so the extra row's Ano must equal
        ' the entry's AnoEconomico.
        sSql &= " AND " & TabPOCExtra._NomeTabelaPCampos & "Ano =@AnoEconomico "
        sSql &= "AND " & TabPOC._NomeTabelaPCampos & "CodigoTipoLancamento = @Tipo "
        sSql &= "AND " & TabPOC._NomeTabelaPCampos & "FK_FolhaVencimentos = @FkFolhaVenc "
        sSql &= "ORDER BY " & TabPOC._NomeTabelaPCampos & "NumeroLancamento DESC"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("Tipo", Tipo), SQL.Parameter("FkFolhaVenc", FkFolhaVenc))
        ' 0 means nothing was found; the single-entry overload relies on this to fall back to last
        ' number + 1.
        If dt.Rows.Count = 0 Then Return 0

        Return DataRows.Try(dt.Rows(0), "Numero", 0)
    End Function


    ''' <summary>
    ''' Returns the stored extra data for one entry. If there is no row, it returns a blank DTO
    ''' holding the entry number plus proposed next numbers for each flag that is set. The flags and
    ''' FkFolhaVenc matter only in that case; an existing row is returned as stored.
    ''' </summary>
    Public Function GetLancamentoPOCExtra(FKEscola As Integer, Ano As Integer, NumLancamento As Integer, Cabimento As Boolean, Compromisso As Boolean, Autorizacao As Boolean, FkFolhaVenc As Integer) As DTOLancamentoContaPOCExtra

        Dim ServiceEncargo As New EncargosService
        Dim RNService As New RelacaoNecessidadesService


        Dim NumeroCabimento As Integer = 0
        Dim NumeroCompromisso As Integer = 0
        Dim NumeroAutoirzacao As Integer = 0

        ' Blank DTO with PK 0, zeros and empty strings, in the same positional order as the row
        ' mapping below. The second argument keeps NumLancamento so the result still names its
        ' entry.
        Dim DTOLancPOCExtra As New DTOLancamentoContaPOCExtra(0, NumLancamento, 0, "", 0, "", 0, "", 0, "", "", "", "", 0, "", "", "", "", 0)

        Dim Tab As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        Dim sSql As String = DB.Select(Tab._NomeTabela & ".* ").From(Tab._NomeTabela).BuildSqlStatement()
        sSql &= "WHERE (" & Tab._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & Tab._NomeTabelaPCampos & "Ano = @Ano) "
        sSql &= "AND (" & Tab._NomeTabelaPCampos & "NumeroLancamentoPOC = @NumLancamento) "

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("NumLancamento", NumLancamento))

        If dt.Rows.Count = 0 Then

            'Não há lançamento associado, então fica já disponível o próximo número de Cabimento, Compromisso e Autorizacao de Pagamento
            If Cabimento = True Then
                ' From 2018 on, the proposal is always last cabimento + 1 from
                ' RelacaoNecessidadesService, which is called with the year only. Earlier years
                ' first reuse the payroll sheet's number, e.g. Ano 2017 with the sheet already
                ' holding 15 gives 15, and fall back to last + 1 only when that lookup gives 0.
                If Ano >= 2018 Then
                    NumeroCabimento = RNService.GetUltimoNumeroCabimento(Ano) + 1 'Incrementar o último da Escola +1
                Else
                    NumeroCabimento = GetNumCabimentoOuCompromisso(True, FkFolhaVenc, Ano)
                    If NumeroCabimento = 0 Then
                        NumeroCabimento = RNService.GetUltimoNumeroCabimento(Ano) + 1
                    End If
                End If

            End If

            If Compromisso = True Then
                If Ano >= 2018 Then
                    ' Same year split as cabimento, but the last compromisso comes from
                    ' EncargosService for this school and year, with False as its third argument.
                    NumeroCompromisso = ServiceEncargo.GetUltimoNumeroData_Compromisso(FKEscola, Ano, False).Numero_Compromisso + 1 'Incrementar o último da Escola +1
                Else
                    NumeroCompromisso = GetNumCabimentoOuCompromisso(False, FkFolhaVenc, Ano)
                    If NumeroCompromisso = 0 Then
                        NumeroCompromisso = ServiceEncargo.GetUltimoNumeroData_Compromisso(FKEscola, Ano, False).Numero_Compromisso + 1
                    End If
                End If
            End If

            If Autorizacao = True Then
                ' Autorização has no year split and no payroll-sheet reuse: it is always
                ' EncargosService's last number for the school and year plus 1.
                NumeroAutoirzacao = ServiceEncargo.GetUltimoNumeroAutorizacaoEncargo(FKEscola, Ano) + 1
            End If

            ' A flag that is not set leaves its number at 0 in the returned DTO.
            DTOLancPOCExtra._NumeroCabimento = NumeroCabimento
            DTOLancPOCExtra._NumeroCompromisso = NumeroCompromisso
            DTOLancPOCExtra._NumeroAutorizacao = NumeroAutoirzacao

            Return DTOLancPOCExtra
        End If

        ' If several rows match, each one replaces the DTO, so the last row read is the one
        ' returned.
        For Each Row As DataRow In dt.Rows
            Dim PK_LancamentoPOCDadosExtra As Integer = DataRows.Try(Row, "PK_LancamentoPOCDadosExtra", 0)
            Dim NumeroLancamentoPOC As Integer = DataRows.Try(Row, "NumeroLancamentoPOC", 0) ' NumeroLancamento
            ' NumeroCab and NumeroCompr differ from the method-level NumeroCabimento and
            ' NumeroCompromisso because Visual Basic does not allow a block local to reuse an
            ' enclosing local's name.
            Dim NumeroCab As Integer = DataRows.Try(Row, "NumeroCabimento", 0)
            Dim DataCabimento As String = ""
            If Row("DataCabimento") IsNot DBNull.Value Then
                DataCabimento = DataRows.Try(Of Date)(Row, "DataCabimento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If

            Dim NumeroAutorizacao As Integer = DataRows.Try(Row, "NumeroAutorizacao", 0)
            Dim DataAutorizacao As String = ""
            If Row("DataAutorizacao") IsNot DBNull.Value Then
                DataAutorizacao = DataRows.Try(Of Date)(Row, "DataAutorizacao", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If

            Dim NumeroCompr As Integer = DataRows.Try(Row, "NumeroCompromisso", 0)
            Dim DataCompromisso As String = ""
            If Row("DataCompromisso") IsNot DBNull.Value Then
                DataCompromisso = DataRows.Try(Of Date)(Row, "DataCompromisso", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded
            End If
            Dim NumAlteracaoOrcamental As Integer = DataRows.Try(Row, "NumAlteracaoOrcamental", 0)
            Dim NExp As String = DataRows.Try(Of String)(Row, "NExp", "")
            Dim NCab As String = DataRows.Try(Of String)(Row, "NCab", "")
            Dim NComp As String = DataRows.Try(Of String)(Row, "NComp", "")
            Dim NProc As String = DataRows.Try(Of String)(Row, "NProc", "")
            Dim MntDoc As Double = DataRows.Try(Of Double)(Row, "MntDoc", 0)
            Dim NFat As String = DataRows.Try(Of String)(Row, "NFat", "")
            Dim DataFatura As String = DataRows.Try(Of String)(Row, "DataFatura", "")
            Dim NIFFornecedor As String = DataRows.Try(Of String)(Row, "NIFFornecedor", "")
            Dim NacionalidadeFornecedor As String = DataRows.Try(Of String)(Row, "NacionalidadeFornecedor", "")
            Dim ValorRDF As Double = DataRows.Try(Of Double)(Row, "ValorRDF", 0)

            DTOLancPOCExtra = New DTOLancamentoContaPOCExtra(PK_LancamentoPOCDadosExtra, NumeroLancamentoPOC, NumeroCab, DataCabimento, NumeroAutorizacao, DataAutorizacao, NumeroCompr, DataCompromisso, NumAlteracaoOrcamental, NExp, NCab, NComp, NProc, MntDoc, NFat, DataFatura, NIFFornecedor, NacionalidadeFornecedor, ValorRDF)

        Next

        Return DTOLancPOCExtra
    End Function

    ''' <summary>
    ''' Highest compromisso number in this year's extra table for the school. MAX always returns one
    ''' row, null when nothing matches, so the empty case is decided by DataRows.Try's default of 0
    ''' and not by the Else branch.
    ''' </summary>
    Public Function GetUltimoNumeroCompromisso(ByVal FKEscola As Integer, Ano As Integer) As Integer

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        ' Unlike the raw-text queries above, this Where chain passes school and year as builder
        ' values instead of concatenated SQL.
        Dim ds = DB.Select("MAX(" & TabPOC._NomeTabelaPCampos & "NumeroCompromisso) AS Ultimo ").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(FKEscola) _
                   .And(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano).ExecuteDataSet

        If ds.Tables(0).Rows.Count > 0 Then
            Return DataRows.Try(ds.Tables(0).Rows(0), "Ultimo", 0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern for NumeroCabimento. It reads only this table, whereas the single-entry
    ''' overload gets its last cabimento from RelacaoNecessidadesService.
    ''' </summary>
    Public Function GetUltimoNumeroCabimento(ByVal FKEscola As Integer, Ano As Integer) As Integer

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        Dim ds = DB.Select("MAX(" & TabPOC._NomeTabelaPCampos & "NumeroCabimento) AS Ultimo ").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(FKEscola) _
                   .And(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano).ExecuteDataSet

        If ds.Tables(0).Rows.Count > 0 Then
            Return DataRows.Try(ds.Tables(0).Rows(0), "Ultimo", 0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern for NumeroAutorizacao. It reads only this table, whereas the single-entry
    ''' overload uses EncargosService for its next autorização.
    ''' </summary>
    Public Function GetUltimoNumeroAutorizacao(ByVal FKEscola As Integer, Ano As Integer) As Integer

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        Dim ds = DB.Select("MAX(" & TabPOC._NomeTabelaPCampos & "NumeroAutorizacao) AS Ultimo ").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(FKEscola) _
                   .And(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano).ExecuteDataSet

        If ds.Tables(0).Rows.Count > 0 Then
            Return DataRows.Try(ds.Tables(0).Rows(0), "Ultimo", 0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same pattern for NumAlteracaoOrcamental, giving the school's highest budget change number in
    ''' the year's table.
    ''' </summary>
    Public Function GetUltimoNumeroAlteracaoOrcamental(ByVal FKEscola As Integer, Ano As Integer) As Integer

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        Dim ds = DB.Select("MAX(" & TabPOC._NomeTabelaPCampos & "NumAlteracaoOrcamental) AS Ultimo ").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(FKEscola) _
                   .And(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano).ExecuteDataSet

        If ds.Tables(0).Rows.Count > 0 Then
            Return DataRows.Try(ds.Tables(0).Rows(0), "Ultimo", 0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' True when another school already uses the compromisso number in this year, either in
    ''' M_Encargo or in the extra table. The caller's own school never causes a clash: if school 5
    ''' checks 12 and school 8 has an encargo with 12, the result is True; if only school 5 uses 12,
    ''' it is False.
    ''' </summary>
    Public Function CheckNumeroCompromissoJaExiste(FKEscola As Integer, Ano As Integer, NumeroCompromisso As Integer, NumeroLancamentoPOC As Integer) As Boolean
        Dim ds = DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(Ano) _
         .And(M_Encargo.Columns.NumeroCompromisso).IsEqualTo(NumeroCompromisso) _
         .And(M_Encargo.Columns.FK_Escola).IsNotEqualTo(FKEscola).ExecuteDataSet()

        ' A match in M_Encargo returns at once and skips the extra-table query.
        If ds.Tables(0).Rows.Count > 0 Then Return True

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        ' Leaving out NumeroLancamentoPOC stops the entry being edited from matching itself. The
        ' school exclusion still applies, so only other schools' rows count.
        ds = DB.Select(TabPOC._NomeTabelaPCampos & "PK_LancamentoPOCDadosExtra").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano) _
                   .And(TabPOC._NomeTabelaPCampos & "[NumeroLancamentoPOC]").IsNotEqualTo(NumeroLancamentoPOC) _
                   .And(TabPOC._NomeTabelaPCampos & "[NumeroCompromisso]").IsEqualTo(NumeroCompromisso) _
                    .And(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsNotEqualTo(FKEscola).ExecuteDataSet
        If ds.Tables(0).Rows.Count > 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Unlike the compromisso and autorização checks, this one reads only the extra table and never
    ''' looks at M_Encargo.
    ''' </summary>
    Public Function CheckNumeroCabimentoJaExiste(FKEscola As Integer, Ano As Integer, NumeroCabimento As Integer, NumeroLancamentoPOC As Integer) As Boolean
        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        Dim ds = DB.Select(TabPOC._NomeTabelaPCampos & "PK_LancamentoPOCDadosExtra").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano) _
       .And(TabPOC._NomeTabelaPCampos & "[NumeroLancamentoPOC]").IsNotEqualTo(NumeroLancamentoPOC) _
       .And(TabPOC._NomeTabelaPCampos & "[NumeroCabimento]").IsEqualTo(NumeroCabimento) _
        .And(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsNotEqualTo(FKEscola).ExecuteDataSet
        If ds.Tables(0).Rows.Count > 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Same two steps as the compromisso check: M_Encargo's NumAutorizacao from other schools
    ''' first, then the extra table, leaving out this entry and this school.
    ''' </summary>
    Public Function CheckNumeroAutorizacaoJaExiste(FKEscola As Integer, Ano As Integer, NumeroAutorizacao As Integer, NumeroLancamentoPOC As Integer) As Boolean
        Dim ds = DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(Ano) _
                   .And(M_Encargo.Columns.NumAutorizacao).IsEqualTo(NumeroAutorizacao) _
                   .And(M_Encargo.Columns.FK_Escola).IsNotEqualTo(FKEscola).ExecuteDataSet()

        If ds.Tables(0).Rows.Count > 0 Then Return True

        Dim TabPOC As TabMLancPocExtra = UtilsSNCService.GetTableNameLancamentosPOCExtra(Ano)
        ds = DB.Select(TabPOC._NomeTabelaPCampos & "PK_LancamentoPOCDadosExtra").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[Ano]").IsEqualTo(Ano) _
                   .And(TabPOC._NomeTabelaPCampos & "[NumeroLancamentoPOC]").IsNotEqualTo(NumeroLancamentoPOC) _
                   .And(TabPOC._NomeTabelaPCampos & "[NumeroAutorizacao]").IsEqualTo(NumeroAutorizacao) _
                    .And(TabPOC._NomeTabelaPCampos & "[FK_Escola]").IsNotEqualTo(FKEscola).ExecuteDataSet()
        If ds.Tables(0).Rows.Count > 0 Then Return True

        Return False
    End Function

End Class
End Namespace
