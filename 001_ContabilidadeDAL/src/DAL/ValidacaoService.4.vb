' Validation checks over the yearly ledger-line table chosen by GetTableNameLancamentosPOC, each
' check returning the items it flags. One check reports fund requests whose rubric lines no longer
' match their current rubric. Others report entries whose debit and credit totals differ, entries
' on accounts that are inactive or unknown, entries numbered zero, manual entries and lines with
' negative values. The account dictionaries _DcContasC and _DcContas are shared state held
' elsewhere in the partial class; some checks return DTOValidadorDadosGerais lists and others
' return DTOLancamentoContaPOC lists.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL.UtilsSNCService
Imports ContabilidadeDAL.DAL.ValidacoesSaft.BulkValidacoesSaft
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class ValidacaoService

#Region "Gestão de Requisições"

    ''' <summary>
    ''' Finds distinct REQMATE fund-request ids for the year that are not in the inner set. That set
    ''' is built from requests that still have a line which is not itself an annulment and whose PK
    ''' no annulment line points to, so mostly requests whose original lines were all annulled
    ''' remain.
    ''' </summary>
    Private Function Check_ReqFundosComAnulacoesSemMovimentosFinais(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim Res As New List(Of DTOValidadorDadosGerais)
        Dim Str As String = ""
        '
        Dim DsRubricas As DataTable
        Dim tPoc As TabMLancPoc = GetTableNameLancamentosPOC(AnoCivil)
        Str = "SELECT distinct " & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial "
        Str += "FROM " & tPoc._NomeTabela & " "
        Str += "WHERE (" & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial >0) AND (" & tPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'REQMATE') and (" & tPoc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil) and (" & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial not in ( "
        Str += "SELECT distinct " & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial "
        Str += "FROM " & tPoc._NomeTabela & " AS M2 "
        Str += "WHERE (" & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial >0) AND (" & tPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'REQMATE') and (" & tPoc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil) and (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC is null) and (" & tPoc._NomeTabelaPCampos & "PK_LancamentoPOC not in "
        Str += "(SELECT " & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
        Str += "FROM " & tPoc._NomeTabela & " as M1 "
        Str += "WHERE (" & tPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial >0) AND (" & tPoc._NomeTabelaPCampos & "CodigoTipoLancamento = 'REQMATE') and (" & tPoc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil) and (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0))))) "
        '
        DsRubricas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("AnoCivil", AnoCivil))
        Dim IdReq As Integer
        For Each mRow As DataRow In DsRubricas.Rows
            ' Ids read as 0, requests that no longer exist (IsNew) and soft-deleted requests are
            ' skipped before their rubrics are loaded.
            IdReq = mRow.Try("FK_ReqFundosMaterial", 0)
            If IdReq = 0 Then Continue For
            Dim ReqMF As New DALContab.M_RequisicaoFundos(IdReq)
            If ReqMF.IsNew Then Continue For
            If ReqMF.DeletedOnHasValue Then Continue For
            Dim RpService As New RequisicaoFundosService
            '   
            Dim TabelaSaldosRubricaReq As List(Of DTORequisicaoFundosRubrica) = RpService.GetRequisicaoFundosRubricas(IdReq, IDEscola, AnoCivil, 0, Nothing)
            '
            If TabelaSaldosRubricaReq.Exists(Function(x) x.PK_Rubrica <> x.PK_RubricaCurrent) Then
                ' A request is reported when any rubric line's PK_Rubrica differs from its
                ' PK_RubricaCurrent; the label carries the request number and the month name.
                Res.Add(New DTOValidadorDadosGerais(IdReq, "Req. Fundos Nº " & ReqMF.NumeroRequisicao, UtilService.NomeDoMes(ReqMF.Mes)))
            End If
        Next
        '
        Return Res
    End Function

#End Region

#Region "Lançamentos com valores a débito/credito diferentes no mesmo lançamento"

    ''' <summary>
    ''' Runs two grouped queries: ordinary lines within the date range, and annulment lines for the
    ''' start year. Each keeps only entry numbers whose summed debit differs from their summed
    ''' credit. Entries in the second set are reported with the "ANUL" marker, and the first loop
    ''' skips them.
    ''' </summary>
    Private Function Check_LancamentosComTotalDebitoCreditoDiferentes(IDEscola As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of DTOValidadorDadosGerais)
        Dim Res As New List(Of DTOValidadorDadosGerais)
        Dim Str As String = ""
        Dim MyUtilServ As New UtilService

        ' The table is chosen by DataInicio.Year alone, so a range crossing a year boundary still
        ' reads the start year's table.
        Dim tPoc As TabMLancPoc = GetTableNameLancamentosPOC(DataInicio.Year)

        '   2019.10.08: ciclo: Ignoramos os lançamentos que já forem anulações
        Str = "SELECT " & tPoc._NomeTabelaPCampos & "NumeroLancamento, SUM(" & tPoc._NomeTabelaPCampos & "ValorDebito) AS Debito, SUM(" & tPoc._NomeTabelaPCampos & "ValorCredito) AS Credito "
        Str += "FROM " & tPoc._NomeTabela & " "

        ' Annulment lines are left out here so that a balanced entry and its separate annulment
        ' are judged apart.
        Str += "WHERE (" & MyUtilServ.SQLIsBetween(tPoc._NomeTabelaPCampos & "DataLancamento", DataInicio, DataFim) & ") AND (" & tPoc._NomeTabelaPCampos & "FK_Escola = @IDEscola) "
        Str += "AND (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "

        Str += "GROUP BY " & tPoc._NomeTabelaPCampos & "NumeroLancamento "
        Str += "HAVING (SUM(" & tPoc._NomeTabelaPCampos & "ValorDebito) <> SUM(" & tPoc._NomeTabelaPCampos & "ValorCredito)) "
        Str += "ORDER BY " & tPoc._NomeTabelaPCampos & "NumeroLancamento"

        Dim TdFiltrado As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("IDEscola", IDEscola))

        '   Caso de as anulações não estarem no mesmo lançamento
        Str = "SELECT " & tPoc._NomeTabelaPCampos & "NumeroLancamento, SUM(" & tPoc._NomeTabelaPCampos & "ValorDebito) AS Debito, SUM(" & tPoc._NomeTabelaPCampos & "ValorCredito) AS Credito, MAX(" & tPoc._NomeTabelaPCampos & "DataLancamento) AS DataLanc, MAX(" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC) AS AnulPK "
        Str += "FROM " & tPoc._NomeTabela & " "

        ' This query filters by AnoEconomico rather than the date range, so annulments anywhere in
        ' the start year are included.
        Str += "WHERE (" & tPoc._NomeTabelaPCampos & "AnoEconomico = " & DataInicio.Year & ") AND (" & tPoc._NomeTabelaPCampos & "FK_Escola = @IDEscola) "
        Str += "AND (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0) "

        Str += "GROUP BY " & tPoc._NomeTabelaPCampos & "NumeroLancamento "
        Str += "HAVING (SUM(" & tPoc._NomeTabelaPCampos & "ValorDebito) <> SUM(" & tPoc._NomeTabelaPCampos & "ValorCredito)) "

        Dim TdAnulacoes As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("IDEscola", IDEscola))

        '   Retirar casos em que o lançamento não foi desdobrado quando há apenas 2 linhas, estão equilibradas e de créditos e débitos idênticos
        Dim LsDesdobrados As List(Of Integer) = TdAnulacoes.Distinct("NumeroLancamento").ToList

        ' Entry numbers also present among the unbalanced annulments are skipped, so such an entry
        ' is reported only once, by the second loop.
        Dim rows As DataRow() = TdFiltrado.Select
        Dim mId As Integer
        For Each mRow As DataRow In rows
            mId = mRow.Try("NumeroLancamento", 0)
            If LsDesdobrados.Contains(mId) Then Continue For
            ' Both totals are rounded to 2 decimals before comparing, so floating noise such as
            ' 100.004 against 100.00 counts as balanced.
            Dim Deb As Double = UtilService.Arredonda(mRow.Try("Debito", 0.0), 2)
            Dim Cred As Double = UtilService.Arredonda(mRow.Try("Credito", 0.0), 2)
            If Deb = Cred Then Continue For
            ' The text packs the totals as "Debit##Credit##", for example "150##100##", with an
            ' empty type.
            Res.Add(New DTOValidadorDadosGerais(mId, Deb & "##" & Cred & "##", ""))
        Next
        '
        Dim rowsMovAnul As DataRow() = TdAnulacoes.Select
        Dim mIdMovAnul As Integer
        Dim mDataMovAnul As Date
        Dim mPKAnulUlt As Integer
        Dim DtoPKAnulUlt As DTOLancamentoContaPOC
        For Each mRow As DataRow In rowsMovAnul
            mIdMovAnul = mRow.Try("NumeroLancamento", 0)
            ' A missing DataLanc falls back to 1 January 1900; only the date part is kept.
            mDataMovAnul = mRow.Try("DataLanc", New Date(1900, 1, 1)).Date
            Dim Deb As Double = UtilService.Arredonda(mRow.Try("Debito", 0.0), 2)
            Dim Cred As Double = UtilService.Arredonda(mRow.Try("Credito", 0.0), 2)
            If Deb = Cred Then Continue For

            ' MAX(AnulacaoDePK_LancamentoPOC) gives the highest annulled line PK in the group, and
            ' that line is fetched to show the number of the entry being annulled.
            mPKAnulUlt = mRow.Try("AnulPK", 0)
            DtoPKAnulUlt = SaveInGetFromTableLancPocService.GetLancamentoContaPOC(DataInicio.Year, mPKAnulUlt)

            ' The text adds the latest line date and the annulled entry number after the totals,
            ' and "ANUL" marks the row as an annulment case.
            Res.Add(New DTOValidadorDadosGerais(mIdMovAnul, Deb & "##" & Cred & "##" & mDataMovAnul & "##" & DtoPKAnulUlt._NumeroLancamento, "ANUL"))
        Next

        Return Res
    End Function

#End Region

#Region "Movimentos Contas Inativas"

    ''' <summary>
    ''' Returns ledger lines for the date range whose account code ends in ".", is missing from the
    ''' account dictionary, or belongs to an account marked inactive. The result is ordered by entry
    ''' number.
    ''' </summary>
    Private Function Check_MovimentosContasInativas(IDEscola As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of DTOLancamentoContaPOC)
        Dim Res As List(Of DTOLancamentoContaPOC)
        Dim MyListAntes As New List(Of DTOLancamentoContaPOC)

        Dim MyService As New ContasService
        Dim UtilService1 As New UtilService
        ' Starts from the shared _DcContasC dictionary; for a start year of 2016 or earlier it is
        ' replaced below by a dictionary built from D_ContasPOC_Antiga_V4.
        Dim DcContasB As Dictionary(Of String, DTOContas) = _DcContasC
        '   
        Dim Lista1 As List(Of DTOLancamentoContaPOC)

        '   Caso seja inferior ao ano 2013 (do MAPOC) entao dever-se-a ter a codificação EXATA da tabela com o Codigo Contas da tabela D_ContasPOC_Antiga_V4
        '   Caso contrário, pode-se efetuar da forma antiga, ignorando também as contas com visibilidade ADM
        If Not (DataInicio.Year > 2016) Then
            Dim Str As String
            Str = "SELECT CodigoConta,Ativa FROM D_ContasPOC_Antiga_V4"
            Dim tb As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.EmptyParam)
            DcContasB = New Dictionary(Of String, DTOContas)
            '
            Dim Codigoconta As String
            Dim Ativa As Boolean
            For Each dr As DataRow In tb.Rows
                Codigoconta = dr.Try("CodigoConta", "")
                Ativa = dr.Try("Ativa", False)
                ' Only the code and the Ativa flag are filled; when codes repeat, the first row
                ' read wins.
                If Not DcContasB.ContainsKey(Codigoconta) Then DcContasB.Add(Codigoconta, New DTOContas(0, Codigoconta, "", Ativa, False, "", "", "", "", 0.0, "", "", "", False, "", False))
            Next
        End If
        '
        Lista1 = MyService.GetLancamentoContaPOC(IDEscola, DataInicio, DataFim)
        ' Lines on accounts whose code starts with "9" are never checked.
        Dim ListaFinal As List(Of DTOLancamentoContaPOC) = Lista1.FindAll(Function(x) Not (Left(x._ContaPOC, 1) = "9"))
        '
        For Each LinLanc As DTOLancamentoContaPOC In ListaFinal
            Dim mPocB As String = LinLanc._ContaPOC
            Dim PosParentesis As Integer
            PosParentesis = mPocB.IndexOf("#"c)
            ' Text from the first "#" onward is dropped, for example "221.1#A" becomes "221.1". A
            ' "#" at position 0 is not trimmed, because the test is > 0.
            If PosParentesis > 0 Then mPocB = mPocB.Substring(0, PosParentesis)

            ' When the first three characters are "221" or "261" and the line date falls before
            ' 2017, the line is neither checked nor flagged.
            If IsIn(Left(mPocB, 3), "221", "261") And LinLanc._DataLancamento.Year < 2017 Then
                '   2020.01.14: A conta Y.21 (Clientes) ou a conta Y.61 (Fornecedores) não pretende ser validada quando o ano é anterior a 2017. 
                '   Esta regra deve-se ao facto de existirem contas com os códigos Z:211, Z:212 e Z:213 que, no código do Saft, ficam todos com o código Z:21
            Else
                '   2020.03.06: a conta do tipo XX. é permitida
                If Right(mPocB, 1) = "." Then
                    ' A code ending in "." is added to the result without any dictionary lookup.
                    MyListAntes.Add(LinLanc)
                Else
                    ' Dots are removed so the code matches the dictionary keys; "62.1.2" becomes
                    ' "6212".
                    mPocB = mPocB.Replace(".", "")
                    ' A code absent from the dictionary is flagged, and so is a code whose account
                    ' is present but inactive.
                    If Not DcContasB.ContainsKey(mPocB) Then   '   não está no plano contabilistico... então e pq não é uma conta...talvez seja uma conta retificativa
                        MyListAntes.Add(LinLanc)
                    Else
                        Dim ContaIter As DTOContas = DcContasB(mPocB)
                        If Not ContaIter._ContaAtiva Then
                            MyListAntes.Add(LinLanc)
                        End If
                    End If
                End If
            End If
        Next
        '
        Res = MyListAntes.OrderBy(Function(x) x._NumeroLancamento).ToList
        '
        Return Res
    End Function

#End Region

#Region "Lançamentos com Nº Zero"

    ''' <summary>
    ''' Lists lines numbered 0 for the year that are not annulments. GetQuerySemAnulacoesLancPoc
    ''' adds a further condition built for entry numbers &lt;= 0. Each row is turned into a DTO
    ''' using the shared _DcContas dictionary.
    ''' </summary>
    Private Function Check_LancamentosNumeroZero(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Res As New List(Of DTOLancamentoContaPOC)
        Dim MyService As New ContasService
        Dim Str As String

        Dim DsLancsZero As DataTable
        Dim tPoc As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        Str = "SELECT " & tPoc._NomeTabela & ".* "
        Str += "FROM " & tPoc._NomeTabela & " "
        Str += "WHERE  (" & tPoc._NomeTabelaPCampos & "NumeroLancamento = 0) AND (" & tPoc._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico ) "
        ' The helper's text is appended after AND, so it must produce a complete boolean SQL
        ' condition.
        Str += "AND (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND " & GetQuerySemAnulacoesLancPoc(AnoEconomico, "(" & tPoc._NomeTabelaPCampos & "NumeroLancamento <= 0)") & " "

        DsLancsZero = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("AnoEconomico", AnoEconomico))
        For Each dr As DataRow In DsLancsZero.Rows
            Res.Add(MyService.BuildDTOLancamentoPOC(_DcContas, dr))
        Next
        Return Res
    End Function

#End Region

#Region "Lançamentos Manuais"

    ''' <summary>
    ''' Lists every line of the year whose type code is the short name of
    ''' OrigemLancamento.REGMANUAL. Annulment lines are not excluded here, so they are listed as
    ''' well.
    ''' </summary>
    Private Function Check_LancamentosManuais(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Res As New List(Of DTOLancamentoContaPOC)
        Dim MyService As New ContasService
        Dim Str As String

        Dim DsLancsZero As DataTable
        Dim tPoc As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        Str = "SELECT * "
        Str += "FROM " & tPoc._NomeTabela & " "
        ' The type code is joined into the SQL as a literal; only the year goes in as a parameter.
        Str += "WHERE  (" & tPoc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.REGMANUAL.NomeReduzido & "') AND (" & tPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        DsLancsZero = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("AnoEconomico", AnoEconomico))
        For Each dr As DataRow In DsLancsZero.Rows
            Res.Add(MyService.BuildDTOLancamentoPOC(_DcContas, dr))
        Next
        Return Res
    End Function

#End Region

#Region "Lançamentos Negativos"

    ''' <summary>
    ''' Lists non-annulment lines of the year with a negative debit or credit, ordered by entry
    ''' number and then by line PK.
    ''' </summary>
    Private Function Check_LancamentosNegativos(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Res As New List(Of DTOLancamentoContaPOC)
        Dim MyService As New ContasService
        Dim Str As String

        Dim DsLancsZero As DataTable
        Dim tPoc As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)

        Str = "SELECT " & tPoc._NomeTabela & ".* "
        Str += "FROM " & tPoc._NomeTabela & " "
        Str += "WHERE (" & tPoc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND ((" & tPoc._NomeTabelaPCampos & "ValorCredito < 0) OR (" & tPoc._NomeTabelaPCampos & "ValorDebito < 0 ))  "
        Str += "AND (" & tPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
        Str += "ORDER BY " & tPoc._NomeTabelaPCampos & "NumeroLancamento, " & tPoc._NomeTabelaPCampos & "PK_LancamentoPOC  "
        DsLancsZero = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Str, SQL.Parameter("AnoEconomico", AnoEconomico))

        ' The table goes to RemovePksAnulacoesFromDataTable with the negative debit/credit type
        ' before conversion; the rows iterated afterwards are whatever that call leaves in the
        ' table.
        RemovePksAnulacoesFromDataTable(DsLancsZero, AnoEconomico, TiposRegistosParaAnulacao.tipoReg_DebitoCreditoNegativo)
        For Each dr As DataRow In DsLancsZero.Rows
            Res.Add(MyService.BuildDTOLancamentoPOC(_DcContas, dr))
        Next
        Return Res
    End Function

#End Region

End Class
End Namespace
