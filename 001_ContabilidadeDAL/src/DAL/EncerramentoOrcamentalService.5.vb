' Closes unpaid revenue liquidations of one year and carries them into the next. Each liquidation
' is read together with its ledger entries for the closing year. A copy is built for the opening
' year with the next receipt number and that year's budget heading and funding source. The
' accounts of the new entries are checked, and only then are the rows and entries saved. A
' D_EncerramentoLiquidacao row links the old receipt key to the new one. CheckLiquidacaoEncerrado
' and GetPkEncerramentoLiquidacao read that row, and EncerraLiquidacoes runs
' AnularTransitarLiquidacao over a batch.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.DALOutros.ConstantesContabilidade
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Shared
Imports SubSonic
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace DAL
Partial Public Class EncerramentoOrcamentalService

    ''' <summary>
    ''' Tells whether a receipt has already been closed, by looking for a D_EncerramentoLiquidacao
    ''' row whose FK_ReceitaNC is the receipt and whose DeletedOn is empty.
    ''' </summary>
    Public Function CheckLiquidacaoEncerrado(ByVal IdLiquid As Integer) As Boolean
        Dim sql = DB.Select("TOP 1" & D_EncerramentoLiquidacao.Columns.PK_EncerramentoLiquidacao) _
            .Where(D_EncerramentoLiquidacao.Columns.FK_ReceitaNC).IsEqualTo(IdLiquid) _
            .And(D_EncerramentoLiquidacao.Columns.DeletedOn).IsNull.From(D_EncerramentoLiquidacao.Schema)
        Dim dtResult = sql.ExecuteDataSet().Tables(0)

        ' True as soon as one matching row exists. Soft-deleted closing rows do not count, so a
        ' receipt whose closing row was deleted reads as open again.
        Return dtResult.Rows.Count > 0
    End Function

    ''' <summary>
    ''' Closes one liquidation into the year of DataAbertura. It returns Nothing without writing
    ''' when the liquidation is already closed, has no receipt row, or its first row has key 0. It
    ''' returns an error result when the heading or any account check fails. On success it returns
    ''' the new receipt, with its key, in the second slot of the result.
    ''' </summary>
    Public Function EncerraCriaAberturaLiquidacao(IdEscola As Integer, AnoEncerramento As Integer, IdLiquidacao As Integer, DataAbertura As Date, TemASE As Boolean) As ResultadoOperacao
        Dim ListaErros As New List(Of String)
        Dim RecSvc As New ReceitaNaoCobradaService
        Dim ValSvc As New ValidacaoService
        Dim tabSvc As New TabelasService

        ' Callers must allow for a Nothing result from any of these three early exits, not only
        ' for a ResultadoOperacao.
        If CheckLiquidacaoEncerrado(IdLiquidacao) Then
            Return Nothing
        End If

        Dim lstReceitas = RecSvc.GetReceitasNaoCobradas(IdLiquidacao)
        If lstReceitas.Count = 0 Then
            Return Nothing
        End If

        ' Only the first receipt returned is carried over. Its amount becomes the amount of the
        ' new receipt.
        Dim dtoReceitaAnoN = lstReceitas(0)
        If dtoReceitaAnoN._PKReceitaNaoCobrada = 0 Then
            Return Nothing
        End If
        Dim Montante = dtoReceitaAnoN._Valor

        ' Closing entries are dated on the last day of the closing year. For example,
        ' AnoEncerramento 2020 gives 31-12-2020.
        Dim DataEncerrAno = New Date(AnoEncerramento, 12, 31)
        Dim EncOrcaService As New ContasEncerramentoOrcamentalService2020

        ' Entries of the closing year, with annulled ones removed. All three sets of new entries
        ' below are derived from this list.
        Dim LancContaPOC = RecSvc.GetLancamentoContaPOC_ReceitasNC(IdLiquidacao, AnoEncerramento)
        LancContaPOC = ContasService.GetLancamentosSemAnulacoes(LancContaPOC)

        ' Here the opening year comes from DataAbertura. AnularTransitarLiquidacao instead uses
        ' AnoEncerramento + 1.
        Dim AnoAbertura = DataAbertura.Year
        Dim ccSvc As New CC67Service

        ' The funding source code is mapped to its form in the opening year before the heading
        ' lookup, which needs both the code and the year.
        Dim ff As String = FFService.GetFF(dtoReceitaAnoN._FonteFinanciamento, AnoAbertura)

        Dim raISV = dtoReceitaAnoN._ClassificacaoReceita
        ' The classification is converted through the lookup table only when the opening year is
        ' 2021. A code absent from the table keeps its old value.
        If AnoAbertura = 2021 Then
            Dim DctConversao = tabSvc.GetConversao_RubricaReceita2020_2021()
            If (DctConversao.ContainsKey(dtoReceitaAnoN._ClassificacaoReceita)) Then
                raISV = DctConversao.Item(dtoReceitaAnoN._ClassificacaoReceita)
            End If
        End If

        ' A PK_Coluna of 0 means no heading exists for this school, year, classification and
        ' funding source. The method stops before anything is built or saved.
        Dim dtoRubricaOrcament = ccSvc.GetRubricaOrcamental(IdEscola, AnoAbertura, raISV, ff)
        If dtoRubricaOrcament.PK_Coluna = 0 Then
            ListaErros.Add("Rubrica orçamental de abertura inválida para a liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' The next receipt number is the last number of the opening year plus one, so a last
        ' number of 41 gives 42. It is read before the save, so the number is only reserved once
        ' SaveReceitaNaoCobrada runs.
        Dim numeroRecebimento = RecSvc.GetUltimoNumeroRecebimento(IdEscola, AnoAbertura) + 1

        ' The new receipt starts with key 0 and the new number, date, heading column,
        ' classification and funding source. Client, ASE, activity and general-ledger fields are
        ' copied from the old receipt, and the remaining fields are reset to 0, empty or False.
        Dim dtoReceitaAnoN1 As New DTOReceitaNaoCobrada(0,
                                                        numeroRecebimento,
                                                        DataAbertura,
                                                        dtoReceitaAnoN._NIFCliente,
                                                        dtoReceitaAnoN._NomeCliente,
                                                        dtoReceitaAnoN._NumeroColunaFolhaCofre,
                                                        dtoRubricaOrcament.PK_Coluna,
                                                        raISV,
                                                        ff,
                                                        dtoReceitaAnoN._Atividade,
                                                        Montante,
                                                        dtoReceitaAnoN._RegistoASE,
                                                        dtoReceitaAnoN._FKSetorASE,
                                                        dtoReceitaAnoN._NumPropDREASE,
                                                        dtoReceitaAnoN._FKTipoMovimentoFolhaCofreASE,
                                                        0,
                                                        0,
                                                        dtoReceitaAnoN._FKRequisicaoFundosRubrica,
                                                        0,
                                                        "",
                                                        "",
                                                        False,
                                                        dtoReceitaAnoN._DescricaoCliente,
                                                        dtoReceitaAnoN._FkCliente,
                                                        0,
                                                        dtoReceitaAnoN._FKRubricaContabilidadeGeral,
                                                        dtoReceitaAnoN._RubricaContabilidadeGeral,
                                                        False)


        'Ano abertura
        'lançamentos de ABERTURA para o ano N+1 (com NumeroRecebimento inicial) incluir
        ' id da abertura**************************
        Dim LancContaPOCAbertura = EncOrcaService.ProcessaLancamentosAberturaLiquidacao(LancContaPOC, dtoReceitaAnoN1._PKReceitaNaoCobrada, DataAbertura, numeroRecebimento)

        'lançameto de encerramento da Liquidação
        Dim LancContaPOCEncerramento = EncOrcaService.ProcessaLancamentosEncerramentoLiquidacao(LancContaPOC, DataEncerrAno)

        'Lançamentos entrada folha cofre coluna5 ano N+1
        Dim LancContaPOCFCofreColuna5N1 = EncOrcaService.ProcessaLancamentosEntradaFCofreColuna5(IdEscola, dtoReceitaAnoN1, DataAbertura, LancContaPOC)

        'Validar Abertura 
        Dim NumErrosExit As List(Of String) = ValSvc.CheckContasPocValidas(AnoAbertura,
                                                            LancContaPOCAbertura.Select(Function(x) x._ContaPOC).Distinct.ToList)
        ' The closing entries are checked against the closing year's accounts and the other two
        ' against the opening year's. All three run before any save, so a rejected receipt leaves
        ' nothing written.
        If NumErrosExit.Count > 0 Then
            ' The first error line names the old receipt number. The account-level messages from
            ' the validator follow it.
            ListaErros.Add("Contas de abertura inválidas para a liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            ListaErros.AddRange(NumErrosExit)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        'validar encerramento
        NumErrosExit = ValSvc.CheckContasPocValidas(AnoEncerramento,
                                                            LancContaPOCEncerramento.Select(Function(x) x._ContaPOC).Distinct.ToList)
        ' Same pattern as the opening check, but these accounts are checked against the closing
        ' year.
        If NumErrosExit.Count > 0 Then
            ListaErros.Add("Contas de inválidas para encerramento da liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            ListaErros.AddRange(NumErrosExit)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        'validar abertura col.5 no plano dos cofres
        NumErrosExit = ValSvc.CheckContasPocValidas(AnoAbertura,
                                                            LancContaPOCFCofreColuna5N1.Select(Function(x) x._ContaPOC).Distinct.ToList)
        ' Last check. Passing it is the only way to reach the saves below.
        If NumErrosExit.Count > 0 Then
            ListaErros.Add("Contas de inválidas para entrada na folha de cofre para a liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            ListaErros.AddRange(NumErrosExit)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' From here on the method writes: first the new receipt, then the closing entries, then
        ' the opening and column 5 entries.
        Dim ctSvc As New ContasService
        dtoReceitaAnoN1._PKReceitaNaoCobrada = RecSvc.SaveReceitaNaoCobrada(IdEscola, AnoAbertura, dtoReceitaAnoN1, NomeParaLOG)
        ' The opening and vault sheet column 5 entries were built while the new receipt still had
        ' key 0. Their foreign key can only be filled after the save above returns the real key.
        LancContaPOCAbertura.ForEach(Sub(RR) RR._FKReceitaNaoCobrada = dtoReceitaAnoN1._PKReceitaNaoCobrada)
        LancContaPOCFCofreColuna5N1.ForEach(Sub(RR) RR._FKReceitaNaoCobrada = dtoReceitaAnoN1._PKReceitaNaoCobrada)

        'Lançamentos de ENCERRAMENTO para o ano N (sem o numero de recebimento ano N + 1) para manter ligação  
        ctSvc.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, LancContaPOCEncerramento, True, NomeParaLOG, Nothing, Nothing)  '20220114 #ISV1Coluna
        ' These must run after the foreign key loops, or the opening and column 5 entries are saved
        ' pointing at key 0.
        ctSvc.SaveLancamentoContasPOC(IdEscola, AnoAbertura, LancContaPOCAbertura, True, NomeParaLOG, Nothing, Nothing)
        ctSvc.SaveLancamentoContasPOC(IdEscola, AnoAbertura, LancContaPOCFCofreColuna5N1, True, NomeParaLOG, Nothing, Nothing)

        ' ListaErros is empty on this path. The caller gets the saved receipt, whose key is now
        ' set.
        Return New ResultadoOperacao(ListaErros, dtoReceitaAnoN1, Nothing, Nothing)

    End Function

    ''' <summary>
    ''' Closes a batch of liquidations one by one through AnularTransitarLiquidacao. A failing
    ''' liquidation adds its messages to the returned list and the loop goes on with the next one,
    ''' so an empty list means every item succeeded.
    ''' </summary>
    Public Function EncerraLiquidacoes(IdEscola As Integer, AnoEncerramento As Integer, DataAbertura As Date, Lista As List(Of Liquidacao), TemASE As Boolean, PBar As ProgressReporter, EscolaUsaContaTesouro As Boolean) As List(Of String)
        Dim RetList As New List(Of String)
        If PBar IsNot Nothing Then
            ' The progress range runs from 1 to Count + 1. Each item moves the position up by one,
            ' so three items report 1, 2 and 3 of a 1-to-4 range.
            PBar.SetMinMaxProgressBar(1, Lista.Count + 1)
        End If
        Dim strUserName = NomeParaLOG
        Dim pos = 0
        Dim AnoAbertura = DataAbertura.Year
        Dim ccSvc As New CC67Service
        ' The column 5 list is read once for the whole batch and passed to each call.
        Dim lColuna5 = ccSvc.GetColuna5(AnoAbertura, 1)

        For Each dto As Liquidacao In Lista
            'Anular Cativo
            If PBar IsNot Nothing Then
                pos = pos + 1
                PBar.ReportProgress(pos, "", "A encerrar ... " & pos & " de " & Lista.Count)
            End If
            ' Each call opens the liquidation in DataAbertura. Its year is taken as
            ' AnoEncerramento + 1 inside the call, whatever year DataAbertura carries.
            Dim ResultLiquidacao = AnularTransitarLiquidacao(IdEscola, AnoEncerramento, dto.PkReceitaNC, DataAbertura, EscolaUsaContaTesouro, strUserName, lColuna5)
            If ResultLiquidacao.TemErros Then
                RetList.AddRange(ResultLiquidacao.ListaErros)
            End If
        Next

        Return RetList
    End Function

    ''' <summary>
    ''' Writes one closing link row from Info and copies the saved key back into Info. The caller's
    ''' object then carries the row's key, and the same key is returned.
    ''' </summary>
    Public Function SaveEncerramentoLiquidacao(IdEscola As Integer, AnoEncerramento As Integer, Info As Liquidacao, DescricaoLOG As String) As Integer
        ' The row is built from Info's current closing key, so Info decides which row is written.
        Dim Row = New D_EncerramentoLiquidacao(Info.Pk_EncerramentoLiquidacao)

        Row.FK_ReceitaNC = Info.PkReceitaNC
        Row.FK_ReceitaNCAbertura = Info.PkReceitaNC_AnoN1
        Row.FK_Escola = IdEscola
        Row.AnoEncerramento = AnoEncerramento
        Row.Save(DescricaoLOG)
        Info.Pk_EncerramentoLiquidacao = Row.PK_EncerramentoLiquidacao
        Return Row.PK_EncerramentoLiquidacao
    End Function

    ''' <summary>
    ''' Saves each item in list order. The keys are written back into the items and not returned.
    ''' </summary>
    Public Sub SaveEncerramentoLiquidacao(IdEscola As Integer, AnoEncerramento As Integer, LstInfo As List(Of Liquidacao), DescricaoLOG As String)
        For Each info As Liquidacao In LstInfo
            SaveEncerramentoLiquidacao(IdEscola, AnoEncerramento, info, DescricaoLOG)
        Next

    End Sub

    ''' <summary>
    ''' Returns the key of the newest non-deleted closing row for a receipt, ordered by ModifiedBy
    ''' descending. It returns 0 when there is none.
    ''' </summary>
    Public Function GetPkEncerramentoLiquidacao(IdLiquidacao As Integer) As Integer
        Dim Sql = DB.Select("TOP 1 " & D_EncerramentoLiquidacao.Columns.PK_EncerramentoLiquidacao).From(D_EncerramentoLiquidacao.Schema).BuildSqlStatement()
        ' The filter is appended as text to the SubSonic SELECT. The receipt id goes in as the
        ' @IdLiquidacao parameter and is not concatenated.
        Sql = Sql & "WHERE " & D_EncerramentoLiquidacao.Columns.FK_ReceitaNC & "=@IdLiquidacao AND " &
            D_EncerramentoLiquidacao.Columns.DeletedOn & " IS NULL ORDER BY " & D_EncerramentoLiquidacao.Columns.ModifiedBy & " DESC"

        Dim dt As DataTable = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter("IdLiquidacao", IdLiquidacao))
        If dt.Rows.Count = 0 Then
            Return 0
        End If
        ' The key is read with a default of 0, so a missing or unreadable value also gives 0.
        ' Callers cannot tell that case from no row.
        Return MilaLia.Core.Extensions.Data.DataRows.Try(dt.Rows(0), D_EncerramentoLiquidacao.Columns.PK_EncerramentoLiquidacao, 0)
    End Function

    ''' <summary>
    ''' Annuls a closing-year liquidation and recreates it in AnoEncerramento + 1. It checks that
    ''' the receipt exists, has live entries and has an opening heading. It then builds the opening
    ''' entries and validates their accounts. Only after that does it delete the old receipt, save
    ''' the new one with its entries, and record the link row.
    ''' </summary>
    Public Function AnularTransitarLiquidacao(IdEscola As Integer,
                                              AnoEncerramento As Integer,
                                              IdLiquidacaoEncerrado As Integer,
                                              DataAbertura As Date,
                                              EscolaUsaContaTesouro As Boolean,
                                              UtilizadorLOG As String,
                                              LColuna5 As List(Of DTOCC67)) As ResultadoOperacao
        Dim ListaErros As New List(Of String)
        Dim RecSvc As New ReceitaNaoCobradaService
        Dim LstDtoReceita = RecSvc.GetReceitasNaoCobradas(IdLiquidacaoEncerrado)

        ' An empty receipt list is reported as an error result, unlike
        ' EncerraCriaAberturaLiquidacao, which returns Nothing.
        If LstDtoReceita.Count = 0 Then
            ListaErros.Add("Liquidação inexistente")
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        Dim dtoReceitaAnoN = LstDtoReceita(0)
        Dim LancContaPOC = RecSvc.GetLancamentoContaPOC_ReceitasNC(IdLiquidacaoEncerrado, AnoEncerramento)
        LancContaPOC = ContasService.GetLancamentosSemAnulacoes(LancContaPOC)

        ' No entries left after removing annulments is reported as already annulled. This check
        ' also guarantees that LancContaPOC(0) below exists.
        If LancContaPOC.Count = 0 Then
            ListaErros.Add("Liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento & " já foi anulada")
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' The old receipt is deleted with the closing year's last day as its date, for example
        ' 31-12-2020 for AnoEncerramento 2020.
        Dim DataAnulacao = New Date(AnoEncerramento, 12, 31)

        Dim AnoAbertura = AnoEncerramento + 1

        Dim ctSvc As New ContasService
        Dim EncOrcaService As New ContasEncerramentoOrcamentalService
        Dim ValSvc As New ValidacaoService
        Dim FCofreSvc As New FolhaCofreService
        Dim tabSvc As New TabelasService

        ' The dictionary stays empty unless the opening year is 2021. In that case ContainsKey is
        ' false and raISV keeps the original classification.
        Dim dctConversao As New Dictionary(Of String, String)
        If (AnoAbertura = 2021) Then
            dctConversao = tabSvc.GetConversao_RubricaReceita2020_2021()
        End If
        Dim ccSvc As New CC67Service
        Dim ff As String = FFService.GetFF(dtoReceitaAnoN._FonteFinanciamento, AnoAbertura)

        Dim raISV As String = dtoReceitaAnoN._ClassificacaoReceita
        If (dctConversao.ContainsKey(dtoReceitaAnoN._ClassificacaoReceita)) Then
            raISV = dctConversao.Item(dtoReceitaAnoN._ClassificacaoReceita)
        End If

        Dim dtoRubricaOrcament = ccSvc.GetRubricaOrcamental(IdEscola, AnoAbertura, raISV, ff)
        If dtoRubricaOrcament.PK_Coluna = 0 Then
            ListaErros.Add("Rubrica orçamental de abertura inválida para a liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' Next receipt number of the opening year, worked the same way as in
        ' EncerraCriaAberturaLiquidacao: last 41 gives 42.
        Dim numeroRecebimento = RecSvc.GetUltimoNumeroRecebimento(IdEscola, AnoAbertura) + 1
        Dim dtoReceitaAnoN1 As New DTOReceitaNaoCobrada(0,
                                                        numeroRecebimento,
                                                        DataAbertura,
                                                        dtoReceitaAnoN._NIFCliente,
                                                        dtoReceitaAnoN._NomeCliente,
                                                        dtoReceitaAnoN._NumeroColunaFolhaCofre,
                                                        dtoRubricaOrcament.PK_Coluna,
                                                        raISV,
                                                        ff,
                                                        dtoReceitaAnoN._Atividade,
                                                        dtoReceitaAnoN._Valor,
                                                        dtoReceitaAnoN._RegistoASE,
                                                        dtoReceitaAnoN._FKSetorASE,
                                                        dtoReceitaAnoN._NumPropDREASE,
                                                        dtoReceitaAnoN._FKTipoMovimentoFolhaCofreASE,
                                                        0,
                                                        0,
                                                        dtoReceitaAnoN._FKRequisicaoFundosRubrica,
                                                        0,
                                                        "",
                                                        "",
                                                        False,
                                                        dtoReceitaAnoN._DescricaoCliente,
                                                        dtoReceitaAnoN._FkCliente,
                                                        0,
                                                        dtoReceitaAnoN._FKRubricaContabilidadeGeral,
                                                        dtoReceitaAnoN._RubricaContabilidadeGeral,
                                                        False)

        'Anular Liquidação (Lançamentos contrários em DataAbertura para as contas iniciais da despesa)
        Dim recLancPoc = LancContaPOC.Find(Function(x) Left(x._ContaPOC, 1) = "7")
        ' The text before "#" of the first entry whose account starts with "7" is kept with its
        ' dots removed. For example, "72.1.3#A" gives "7213". If no such entry exists, an empty
        ' string is passed on.
        Dim cGPOC = ""
        If recLancPoc IsNot Nothing Then
            Dim arCP = recLancPoc._ContaPOC.Split("#")
            cGPOC = arCP(0).Replace(".", "")
        End If

        ' Built while the new receipt still has key 0. The entries get the real key only after
        ' SaveReceitaNaoCobrada below.
        Dim LancContaPOCAnularCativo = RecSvc.CreateLancamentoPOC_ReceitaNC_Col5(dtoReceitaAnoN1, dtoReceitaAnoN1._PKReceitaNaoCobrada, DataAbertura,
                                                                                    dtoReceitaAnoN1._ClassificacaoReceita, dtoReceitaAnoN1._FonteFinanciamento,
                                                                                    dtoReceitaAnoN1._Atividade, "",
                                                                                    dtoReceitaAnoN1._Valor, dtoReceitaAnoN1._RegistoASE, dtoReceitaAnoN1._FKSetorASE,
                                                                                    dtoReceitaAnoN1._FKTipoMovimentoFolhaCofreASE, EscolaUsaContaTesouro, cGPOC)   '20220114 #ISV1Coluna

        'TRANSITAR LIQUIDAÇÃO
        'Cria Conta e Plano na ABERTURA (se não existir)**********************************************
        Dim cSNC As New ContasSNCService
        ' The first entry whose account starts with "2" gives the client account. That account is
        ' created in the opening year under the new receipt's client name, before the account
        ' check runs.
        Dim recPlano = LancContaPOCAnularCativo.Find(Function(x) x._ContaPOC.StartsWith("2"))
        If recPlano IsNot Nothing Then
            Dim arCP = recPlano._ContaPOC.Split("#")
            Dim CA As String = arCP(0).Replace(".", "")
            cSNC.CriarContaCliente(AnoAbertura, IdEscola, CA, dtoReceitaAnoN1._NomeCliente, NomeParaLOGAnular)
        End If

        'Validar Abertura
        Dim NumErrosExit = ValSvc.CheckContasPocValidas(AnoAbertura, LancContaPOCAnularCativo.Select(Function(x) x._ContaPOC).Distinct.ToList)
        ' Returns before the old receipt is deleted and before anything of the new year is saved.
        If NumErrosExit.Count > 0 Then
            ListaErros.Add("Contas de abertura inválidas para a liquidação nº:" & dtoReceitaAnoN._NumeroRecebimento)
            ListaErros.AddRange(NumErrosExit)
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        'Anula a liquidação do ano N
        RecSvc.DeleteReceitaNaoCobrada(IdLiquidacaoEncerrado, NomeParaLOGAnular, DataAnulacao)
        ' After the delete the old row is reloaded by key. If it still exists, its collected
        ' amount is set to 0 and saved.
        Dim dtoReceita As New M_ReceitasNaoCobradas(IdLiquidacaoEncerrado)
        If Not dtoReceita.IsNew Then
            dtoReceita.MontanteCobrado = 0
            dtoReceita.Save(NomeParaLOGAnular)
        End If

        'Re-estabelecer os lançamentos de abertura
        'Cria liquidação em N+1
        dtoReceitaAnoN1._PKReceitaNaoCobrada = RecSvc.SaveReceitaNaoCobrada(IdEscola, AnoAbertura, dtoReceitaAnoN1, NomeParaLOGAnular)

        'Cria lançamentos P.O.C
        LancContaPOCAnularCativo.ForEach(Sub(RR) RR._FKReceitaNaoCobrada = dtoReceitaAnoN1._PKReceitaNaoCobrada)

        'Substitui número da Liquidação pelo numero da nova liquidação
        Dim regex As String = "\b(\d+)"
        ' Only the first standalone run of digits in the old description is replaced, because the
        ' count argument is 1. For example, "Liquidação 15 de X" with new number 42 becomes
        ' "Liquidação 42 de X".
        Dim Re = New Regex(regex)
        Dim descr = LancContaPOC(0)._DescricaoLancamento
        Dim DescrRepl = Re.Replace(descr, CStr(dtoReceitaAnoN1._NumeroRecebimento), 1)

        'Todos os lançamentos da liquidação
        For Each recLPOC In LancContaPOCAnularCativo
            recLPOC._FKReceitaNaoCobrada = dtoReceitaAnoN1._PKReceitaNaoCobrada
            ' Every new entry gets the same description, taken from the first old entry, whatever
            ' descriptions the entries had.
            recLPOC._DescricaoLancamento = DescrRepl
            ' Marks each entry as a liquidation opening, so the entries can be told apart from
            ' ordinary ones.
            recLPOC._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOABERTURA.Codigo
        Next
        ' Saved in the opening year only after each entry has the new receipt key.
        ctSvc.SaveLancamentoContasPOC(IdEscola, AnoAbertura, LancContaPOCAnularCativo, True, NomeParaLOGAnular, Nothing, Nothing)

        'Gravação do encerramento da liquidação
        Dim RowEncLiq As New D_EncerramentoLiquidacao
        ' The link row ties the old receipt to the new one. CheckLiquidacaoEncerrado and
        ' GetPkEncerramentoLiquidacao later find it by FK_ReceitaNC.
        RowEncLiq.FK_ReceitaNC = IdLiquidacaoEncerrado
        RowEncLiq.FK_ReceitaNCAbertura = dtoReceitaAnoN1._PKReceitaNaoCobrada
        RowEncLiq.FK_Escola = IdEscola
        RowEncLiq.AnoEncerramento = AnoEncerramento
        RowEncLiq.Save(NomeParaLOGAnular)

        ' The result carries no receipt, only the error list, which is empty on this path.
        Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)

    End Function

    'FolhaCofre em N+1 como entrada folha de cofre   **********************************************
    Private Function ProcessaLancamentosEntradaFCofreColuna5(LColuna5 As List(Of DTOCC67), dtoReceita As DTOReceitaNaoCobrada, DataLancamento As Date) As List(Of DTOLancamentoContaPOC)
        ' Builds the vault sheet column 5 entries of a receipt for the opening date. It takes the
        ' heading description from LColuna5 and rewrites the first "0172" account of the mapped
        ' entries to "0171".
        Dim descRubricaOrcament = ""
        ' The description comes from the first column 5 entry matching both the classification and
        ' the funding source. With no match it stays empty.
        Dim dtoRubOrc = LColuna5.FirstOrDefault(Function(x) x._Rubrica = dtoReceita._ClassificacaoReceita And
                                                          x._FF = dtoReceita._FonteFinanciamento)
        If dtoRubOrc IsNot Nothing Then descRubricaOrcament = dtoRubOrc.Descricao

        ' The result looks like "FF-<source> » <description> (<classification>)", with nothing
        ' between the separator and the bracket when no heading matched.
        Dim descricao = "FF-" & dtoReceita._FonteFinanciamento & " » " & descRubricaOrcament & " (" & dtoReceita._ClassificacaoReceita & ")"

        Dim racg = dtoReceita._ClassificacaoReceita
        Dim lstReceitas = MapeadorLancamentosPoc.ParaReceita(dtoReceita._FKFolhaCofre, False, racg, dtoReceita._Valor, DataLancamento, descricao, New List(Of DTOReceitaNaoCobrada) From {dtoReceita})

        ' When the mapper produces no set, an empty list is returned instead of Nothing.
        If lstReceitas.Count = 0 Then
            Return New List(Of DTOLancamentoContaPOC)
        End If

        ' Only the first set of entries returned by the mapper is used.
        Dim lstLPOC = lstReceitas(0)   ' 20220114 #ISV1Coluna

        ' Only the first account starting with "0172" is changed. Its first four characters are
        ' swapped, so "0172.5" becomes "0171.5" and the rest stays the same.
        Dim ContaCons = lstLPOC.Find(Function(x) x._ContaPOC.StartsWith("0172"))
        If ContaCons IsNot Nothing Then
            Dim cp1 = ContaCons._ContaPOC.Remove(0, 4)
            ContaCons._ContaPOC = "0171" & cp1   ' estas contas são a débito
        End If

        Return lstLPOC
    End Function

End Class
End Namespace
