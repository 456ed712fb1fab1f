' Validates account codes, reads and saves ledger entries per school and economic year, and
' handles reversals (anulações). Each query on entries first resolves that year's entry table and
' column prefix through UtilsSNCService.GetTableNameLancamentosPOC, so the table and column names
' change with the year. A reversal is a row whose AnulacaoDePK_LancamentoPOC holds the PK of the
' entry it cancels, and several methods here filter on that link. Some writes go to helper
' services instead of running SQL directly.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Objects

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' Only the part before the first '#' is checked, with dots removed, so "2211.01#X" becomes
    ''' "221101" and is accepted by the 221 prefix. Prefixes 221 and 26111 are always valid, 242211
    ''' only in 2018 and 2019, and 2711 from 2018 on. A code starting with 9 must be active in the
    ''' analytic service. Any other code must be a key of DcContasAtivas, whose keys are plain
    ''' undotted codes.
    ''' </summary>
    Public Function CheckContaAtiva(ContaPOC As String, DcContasAtivas As Dictionary(Of String, String), Ano As Integer) As Boolean
        Dim sAux() As String = ContaPOC.Split("#"c)
        If sAux.Count = 0 Then Exit Function 'Anormal
        Dim LeftConta As String = sAux(0)

        ' The trailing-dot test runs before the dots are removed, so "2211." returns False.
        If Right(LeftConta, 1) = "." Then Return False 'Anormal, contas do plano têm sempre seis dígitos, não têm "."
        LeftConta = LeftConta.Replace(".", "")

        If LeftConta.StartsWith("221") Then Return True
        If LeftConta.StartsWith("26111") Then Return True
        'Contas Novas em 2018
        If Ano >= 2018 Then
            If LeftConta.StartsWith("242211") AndAlso Ano <= 2019 Then Return True 'Conta descontinuada a partir de 2020
            If LeftConta.StartsWith("2711") Then Return True
        End If

        Dim oAnaliticaSrv As New ContabilidadeAnaliticaService
        ' Because And does not short-circuit, ContaAtiva is called for every code that reaches
        ' this line, not only for codes starting with 9.
        If Left(LeftConta, 1) = "9" And Not oAnaliticaSrv.ContaAtiva(LeftConta) Then Return False 'se nao existirem conta no Conta Corrente -> Nao Valida

        ' Codes starting with 9 skip the dictionary check, so the analytic check above is their
        ' only test.
        If Not DcContasAtivas.ContainsKey(LeftConta) And Not Left(LeftConta, 1) = "9" Then Return False 'se for conta inexistente no PC e não estiver na analitica -> Nao Valida

        Return True
    End Function

    Public Sub UpdateContaPocDoLancamento(ByVal Ano As Integer, ByVal PKLancamento As Integer, ByVal ContaPoc As String, ByVal UtilizadorLOG As String)
        SaveInGetFromTableLancPocService.UpdateLancPoc_UpdateContaPocDoLancamento(Ano, PKLancamento, ContaPoc, UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' Returns a fragment that starts with AND, so it must be appended to a query that already has
    ''' a WHERE on this year's entry table and prefix. It drops rows that are reversals themselves
    ''' and rows whose PK is cited by a reversal in the same year. The year is concatenated into the
    ''' SQL rather than bound as a parameter.
    ''' </summary>
    Public Shared Function GetQueryRemoverAnulacoes(ByVal AnoEconomico As Integer) As String
        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim sQuery As String = " AND (" & oTabMLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & oTabMLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
        sQuery += "(SELECT M1.AnulacaoDePK_LancamentoPOC FROM " & oTabMLancPOC._NomeTabela & " AS M1 "
        sQuery += "WHERE (M1.AnoEconomico = " & AnoEconomico & ") AND (M1.AnulacaoDePK_LancamentoPOC > 0))) "
        Return sQuery
    End Function

    ''' <summary>
    ''' Retorna o ultimo numero de lancmento do ano
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUltimoNumLancamentoPOC(ByVal AnoEconomico As Integer, ByVal IdEscola As Integer) As Integer
        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' Over an empty set, MAX returns one row holding NULL, so the Try fallback of 0 covers
        ' that case as well as the no-rows check. The result is per school as well as per year.
        Dim oDTAux As DataTable = DALContab.DB.Select("MAX(" & oTabMLancPOC._NomeTabelaPCampos & "NumeroLancamento) AS M").From(oTabMLancPOC._NomeTabela).
        Where(oTabMLancPOC._NomeTabelaPCampos & "[AnoEconomico]").IsEqualTo(AnoEconomico).
        And(oTabMLancPOC._NomeTabelaPCampos & "[FK_Escola]").IsEqualTo(IdEscola).ExecuteDataSet.Tables(0)

        If oDTAux.Rows.Count = 0 Then Return 0
        Return oDTAux.Rows(0).Try("M", 0)
    End Function

    ''' <summary>
    ''' Dto is passed ByRef, so the helper can replace the caller's object; the returned integer is
    ''' whatever the helper returns.
    ''' </summary>
    Public Function SaveLancamentoPOCIndividual(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, ByRef Dto As DTOLancamentoContaPOC, ByVal UtilizadorLOG As String) As Integer
        Return SaveInGetFromTableLancPocService.SaveLancPoc_saveLancamentoPOCIndividual(FKEscola, AnoEconomico, Dto, UtilizadorLOG)
    End Function

    Public Function ExisteLancamentosAnaliticaSemAnulacoes(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As Boolean
        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        ' First selects class-9 (analytic) entries of the school and year that are not reversals
        ' themselves.
        Dim sSQL As String = "SELECT " & oTabMLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC "
        sSQL += "FROM " & oTabMLancPOC._NomeTabela & "  "
        sSQL += "WHERE " & oTabMLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        sSQL += "AND " & oTabMLancPOC._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico AND " & oTabMLancPOC._NomeTabelaPCampos & "FK_Escola =@IdEscola "
        sSQL += "AND LEFT(" & oTabMLancPOC._NomeTabelaPCampos & "ContaPOC,1)='9'"
        Dim oDt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico),
                                     {SQL.Parameter("IdEscola", IdEscola)})

        ' Then removes from the table, under the same class-9 condition, the rows that another row
        ' has reversed, so the result is True only if at least one analytic entry is still in
        ' effect.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(oDt, AnoEconomico,
                                                            UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CondicaoWhere, "",
                                                              "LEFT(" & oTabMLancPOC._NomeTabelaPCampos & "ContaPOC,1)='9'")

        Return (oDt.Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Retorna a data de lançamento de  num de lançamento contabilistico
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataLancamento(ByVal IdEscola As Integer, ByVal Ano As Integer, ByVal NumLancamento As Integer) As Date
        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        Dim sSql As String
        sSql = "SELECT " & oTabMLancPOC._NomeTabelaPCampos & "DataLancamento "
        sSql += "FROM " & oTabMLancPOC._NomeTabela & " "
        ' Entry numbers repeat across schools, so the school is part of the condition.
        sSql += "WHERE " & String.Concat(oTabMLancPOC._NomeTabelaPCampos, "NumeroLancamento =@NumLancamento ")
        sSql += "AND " & String.Concat(oTabMLancPOC._NomeTabelaPCampos, "AnoEconomico =@Ano ")
        sSql += "AND " & String.Concat(oTabMLancPOC._NomeTabelaPCampos, "FK_Escola =@IdEscola ")
        Dim dtAux As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("NumLancamento", NumLancamento),
                                       {SQL.Parameter("Ano", Ano), SQL.Parameter("IdEscola", IdEscola)})

        ' For a Date, Nothing is Date.MinValue, so "not found" and a null date both give
        ' Date.MinValue.
        If dtAux.Rows.Count = 0 Then Return Nothing
        Return dtAux.Rows(0).Try(Of Date)("DataLancamento", Nothing)
    End Function

    Public Function GetDcPkAnulacoesLancamentoContaPOC(ByVal FKEscola As Integer, ByVal Ano As Integer) As HashSet(Of Integer)
        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        ' If the year's table does not exist, an empty set is returned instead of querying a
        ' missing table.
        If Not UtilService.VerificaExisteTabela(oTabMLancPOC._NomeTabela) Then Return New HashSet(Of Integer)

        Dim sSQL As String = DALContab.DB.Select(oTabMLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC").From(oTabMLancPOC._NomeTabela).BuildSqlStatement

        sSQL += "WHERE (" & oTabMLancPOC._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & oTabMLancPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sSQL += "AND (" & oTabMLancPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC >0)"

        Dim oDt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKEscola", FKEscola), {SQL.Parameter("Ano", Ano)})
        If oDt.Rows.Count = 0 Then Return New HashSet(Of Integer)

        ' The set holds the PKs reversed in the school and year; a PK reversed more than once
        ' appears once.
        Dim LstPKAnulacao As List(Of Integer) = oDt.ColumnAsList(Of Integer)("AnulacaoDePK_LancamentoPOC")
        Return New HashSet(Of Integer)(LstPKAnulacao)
    End Function

    ''' <summary>
    ''' Has one key per year, both ends included: 2019 to 2021 gives keys 2019, 2020 and 2021. If
    ''' AnoInicio is greater than AnoFim, the dictionary is empty.
    ''' </summary>
    Public Function GetDcAnoLstPkAnulacoesLancamentoConta(ByVal FKEscola As Integer, ByVal AnoInicio As Integer, ByVal AnoFim As Integer) As Dictionary(Of Integer, HashSet(Of Integer))
        Dim Dc As New Dictionary(Of Integer, HashSet(Of Integer))
        For Ano As Integer = AnoInicio To AnoFim
            Dc(Ano) = GetDcPkAnulacoesLancamentoContaPOC(FKEscola, Ano)
        Next
        Return Dc
    End Function

    Public Function CheckCodigoContaJaExiste(ByVal Codigo As String, ByVal anoEconomico As Integer) As Boolean
        ' Checks school 1's chart for the year first, then looks the code up through
        ' CarregaContaNoPlano. A hit in either gives True.
        Dim dcContas As Dictionary(Of String, DTOContas) = GetContas(1, False, anoEconomico)
        If dcContas.ContainsKey(Codigo) Then Return True

        Dim dtoconta As DTOContas = CarregaContaNoPlano(1, anoEconomico, Codigo, True)
        If Not dtoconta Is Nothing Then Return True

        Return False
    End Function

    'tb usado no programa integrador
    Public Shared Function GetLancamentosSemAnulacoes(ByVal LstLancamPOC As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
        If LstLancamPOC Is Nothing Then Return New List(Of DTOLancamentoContaPOC)

        ' Removes the entries that were reversed but keeps the reversals. For PK 10 and PK 11 with
        ' _AnulacaoDePK = 10, the set is {10} and only PK 11 is returned. The SQL fragment from
        ' GetQueryRemoverAnulacoes drops both rows. A Nothing list gives an empty list.
        Dim lstAnulacoes As List(Of DTOLancamentoContaPOC) = LstLancamPOC.FindAll(Function(x) x._AnulacaoDePK > 0)
        Dim LstPKAnulacoes As List(Of Integer) = lstAnulacoes.Select(Function(x) x._AnulacaoDePK).Distinct.ToList
        Dim DcAnulacoes As New HashSet(Of Integer)(LstPKAnulacoes)
        Return LstLancamPOC.FindAll(Function(x) Not DcAnulacoes.Contains(x._PKLancamentoConta))
    End Function

    Public Shared Sub GravaContaFornecedor(ByVal IdEscola As Integer, ByVal Movimentos As List(Of DTOLancamentoContaPOC), ByVal UtilizadorLOG As String)
        Dim lstNoAnulacoes As List(Of DTOLancamentoContaPOC) = GetLancamentosSemAnulacoes(Movimentos)
        If lstNoAnulacoes.Count = 0 Then Return

        ' Uses the first remaining movement whose code starts with "2"; if none exists, no account
        ' is created.
        Dim oLancamento As DTOLancamentoContaPOC = lstNoAnulacoes.Find(Function(x) x._ContaPOC.StartsWith("2"))
        If oLancamento Is Nothing Then Return

        Dim DescricaoContaFornecedor As String = oLancamento._DescricaoContaPOC
        ' Strips the '#' suffix and the dots, as CheckContaAtiva does. The account is created in
        ' the calendar year of that movement's date, not an economic year passed in.
        Dim sContaPoc() As String = oLancamento._ContaPOC.Split("#"c)
        Dim ContaPOC = sContaPoc(0)
        ContaPOC = ContaPOC.Replace(".", "")
        Dim oService As New ContasSNCService
        oService.CriarContaFornecedor(oLancamento._DataLancamento.Year, IdEscola, ContaPOC, DescricaoContaFornecedor, UtilizadorLOG)
    End Sub

#Region " Lançamentos Partes "

    ''' <summary>
    ''' Retorna um conjunto de partes de lançamentos
    ''' </summary>
    ''' <param name="NumRegistosPorPagina"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLancamentoConta_Partes(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumRegistosPorPagina As Integer, ExtraWhereCond As String, ByVal PBar As [Shared].ProgressReporter) As List(Of DTOLancamentoContaPOC)
        Dim oLstRet As New List(Of DTOLancamentoContaPOC)
        ' A page size of zero or less would make the part count below meaningless, so it returns
        ' an empty list.
        If NumRegistosPorPagina <= 0 Then Return oLstRet

        Dim oTabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        If Not UtilService.VerificaExisteTabela(oTabMLancPOC._NomeTabela) Then Return oLstRet

        If Not PBar Is Nothing Then
            PBar.SetMinMaxProgressBar(1, 100)
            PBar.ReportProgress(1, "", "Carregar lançamentos")
        End If

        Dim oUtilService As New UtilService
        Dim sCampoAno = oTabMLancPOC._NomeTabelaPCampos
        ' Matches entries whose economic year equals the year or whose date falls in it, with both
        ' tests bound to the same AnoEconomico parameter. This shared condition is reused by the
        ' count query and by every page query.
        Dim sSql As String = "WHERE (" & sCampoAno & "FK_Escola = @IdEscola) AND (" & sCampoAno & "AnoEconomico=@AnoEconomico OR YEAR(" & sCampoAno & "DataLancamento) = @AnoEconomico) "
        If Not String.IsNullOrWhiteSpace(ExtraWhereCond) Then
            ' sSql already has a WHERE, so a leading WHERE is replaced by AND; any other condition
            ' is appended as is and should therefore begin with AND or OR.
            If ExtraWhereCond.ToUpper.StartsWith("WHERE") Then ExtraWhereCond = " AND (" & ExtraWhereCond.Remove(0, 5) & ")"
            sSql += ExtraWhereCond & " "
        End If

        Dim sSqlCount As String = DALContab.DB.Select("COUNT(" & sCampoAno & "PK_LancamentoPOC) AS N").From(oTabMLancPOC._NomeTabela).BuildSqlStatement()
        sSqlCount += sSql

        Dim oDt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSqlCount, SQL.Parameter("IdEscola", IdEscola), {SQL.Parameter("AnoEconomico", AnoEconomico)})
        If oDt.Rows.Count = 0 Then Return oLstRet

        Dim nRegistos As Integer = oDt.Rows(0).Try("N", 0)
        If nRegistos = 0 Then Return oLstRet

        ' Math.Ceiling rounds partial pages up. For example, 2500 rows at 1000 per page gives 2.5,
        ' which becomes 3 parts. The count is taken once, so rows added during the loop do not add
        ' iterations.
        Dim nPartes As Integer = Math.Ceiling(nRegistos / NumRegistosPorPagina)
        If nPartes = 0 Then Return oLstRet
        If Not PBar Is Nothing Then
            ' Progress runs from 1 to nPartes + 1, and each part reports its own number.
            PBar.SetMinMaxProgressBar(1, nPartes + 1)
            PBar.ReportProgress(1, "", "")
        End If

        ' Account descriptions keyed by code, loaded once and reused by BuildDTOLancamentoPOC_v2
        ' on every page.
        Dim DcContasPOC_EscJaUsada As Dictionary(Of String, String) = GetContas(IdEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Dim nPkUltimoLancamentoCarregado As Integer = 0
        For NumParte = 1 To nPartes
            If Not PBar Is Nothing Then
                PBar.ReportProgress(NumParte, "", "Processar " & NumParte & " de " & nPartes)
            End If
            ' Keyset paging: each page takes the next TOP n rows by ascending PK above the last PK
            ' loaded. This depends on the builder returning rows in PK order, because the last
            ' item sets the next lower bound.
            sSqlCount = DALContab.DB.Select("TOP " & NumRegistosPorPagina & " " & oTabMLancPOC._NomeTabela & ".* ").From(oTabMLancPOC._NomeTabela).BuildSqlStatement()
            sSqlCount += sSql & " "
            sSqlCount += "AND (" & oTabMLancPOC._NomeTabelaPCampos & "PK_LancamentoPOC > " & nPkUltimoLancamentoCarregado & ") "
            sSqlCount += "ORDER BY " & sCampoAno & "PK_LancamentoPOC ASC"

            oDt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSqlCount, SQL.Parameter("IdEscola", IdEscola), {SQL.Parameter("AnoEconomico", AnoEconomico)})
            Dim oLstAux As List(Of DTOLancamentoContaPOC) = BuildDTOLancamentoPOC_v2(DcContasPOC_EscJaUsada, oDt)
            ' An empty page leaves the lower bound unchanged, so the next pass runs the same query
            ' again.
            If oLstAux.Count = 0 Then Continue For

            Dim PKUltimoLancamentoLido As Integer = oLstAux.LastOrDefault._PKLancamentoConta
            ' If the last PK has not moved, the loop stops, so the same page is never added twice.
            If PKUltimoLancamentoLido = nPkUltimoLancamentoCarregado Then Exit For
            nPkUltimoLancamentoCarregado = PKUltimoLancamentoLido

            oLstRet.AddRange(oLstAux)
        Next

        ' Pages arrive in PK order; the result is re-sorted by entry number, with PK as the
        ' tie-breaker.
        Return oLstRet.OrderBy(Function(x) x._NumeroLancamento).ThenBy(Function(y) y._PKLancamentoConta).ToList
    End Function

    Public Sub RetiraCCustosAnaliticaAssociadaLancamentoRDF_BalancoMerc(ByVal Lancamento As DTOLancamentoContaPOC)
        'este procedimento so se aplica a lancamentos da analitica
        'Os lancamento do original R/DF ou mesmo os lancamentos do balancete tem tb cc associados, mas estes cc nunca estão nas tabelas de lancamentos
        'Ex.: Quando se diz 811#36 é o numero da contab analitica, 36 é o lancamento contab
        'Ex.: Quando se diz 811#Mercadorias é o lancamento de existencias do balancete ( nao tem lancamento na contabilidade)

        Dim CodigoTipoLancamentosValidos = {OrigemLancamento.ANALITICACMVMC.NomeReduzido, OrigemLancamento.ANALITICAREG.NomeReduzido, OrigemLancamento.ANALITICA.NomeReduzido}.ToList
        ' Only analytic entry types with an entry number and at least one encargo or balance link
        ' pass. Rows such as "811#Mercadorias" have no entry number and are left alone.
        If Not CodigoTipoLancamentosValidos.Contains(Lancamento._CodigoTipoLancamento) Then Exit Sub
        If Lancamento._NumeroLancamento = 0 Then Exit Sub
        If Lancamento._FKEncargo = 0 And Lancamento._FKEncargoSASE = 0 And Lancamento._FKBalancoExistencias = 0 And Lancamento._FKBalancoSASE = 0 Then Exit Sub

        ' The year comes from the entry's date, not from an economic year.
        Dim Ano As Integer = Lancamento._DataLancamento.Year

        ' The entry number and the four links are formatted into placeholders {0} to {4}, and only
        ' the year is bound. The FormatWith arguments must follow the placeholder order: {3} is
        ' BalancoSASE and {4} is BalancoExistencias.
        Dim sSql As String = "DELETE FROM " & DALContab.Tables.D_Analitica & " "
        sSql += "WHERE " & DALContab.D_Analitica.Columns.NumeroLancamento & "={0} "
        sSql += "AND " & DALContab.D_Analitica.Columns.Ano & "=@Ano "
        sSql += "AND " & DALContab.D_Analitica.Columns.Fk_Encargo & "={1} "
        sSql += "AND " & DALContab.D_Analitica.Columns.Fk_EncargoSASE & "={2} "
        sSql += "AND " & DALContab.D_Analitica.Columns.Fk_BalancoSASE & "={3} "
        sSql += "AND " & DALContab.D_Analitica.Columns.Fk_BalancoExistencias & "={4}"
        sSql = sSql.FormatWith(Lancamento._NumeroLancamento, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, Lancamento._FKBalancoSASE, Lancamento._FKBalancoExistencias)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("Ano", Ano))
    End Sub

#End Region

    ''' <summary>
    ''' Works on school 1's chart for the year. It does nothing if the code is missing or the state
    ''' already matches.
    ''' </summary>
    Public Sub SaveEstadoConta(ByVal CodigoConta As String, ByVal Ano As Integer, ByVal ativa As Boolean, ByVal utilizadorLOG As String)
        Dim DcSNCConta = GetContas(1, False, Ano)
        If DcSNCConta.ContainsKey(CodigoConta) = False Then Exit Sub
        Dim DTOConta As DTOContas = DcSNCConta(CodigoConta)
        Dim EstadoAtual As Boolean = DTOConta._ContaAtiva
        If EstadoAtual = ativa Then Exit Sub

        Dim PkConta As Integer = GetPKContaPOC(CodigoConta, Ano)
        Dim ContaSNC As New DALContab.D_ContasPOC(PkConta)
        ' If no stored row matches the PK, a new school-level row is filled from the chart DTO
        ' before the state is set.
        If ContaSNC.IsNew Then
            ContaSNC.AlteracaoEscola = True
            ContaSNC.AnoCivil = Ano
            ContaSNC.Classificacao = DTOConta._Classificacao
            ContaSNC.ClassificacaoAA = DTOConta._ClassificacaoAA
            ContaSNC.CodigoConta = CodigoConta
            ContaSNC.Descricao = DTOConta._DescricaoConta
            ContaSNC.FK_Escola = 1
            ContaSNC.PCC = ""
            ContaSNC.PCL = CodigoConta
            ContaSNC.Deleted = False
            ContaSNC.VidaUtilInventario = DTOConta._VidaUtil
            ContaSNC.BLC_DR1 = DTOConta._RubricaBCL1
        End If
        ContaSNC.Ativa = ativa

        ContaSNC.Save(utilizadorLOG)
        ' After saving, the DTO from the GetContas dictionary is updated with the new state and
        ' PK, so that object matches the stored row.
        DTOConta._ContaAtiva = ativa
        DTOConta._PKConta = ContaSNC.PK_ContaPOC
    End Sub

End Class
End Namespace
