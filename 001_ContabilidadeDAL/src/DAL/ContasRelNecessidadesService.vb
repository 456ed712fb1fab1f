' Stands in for ContasRelNecessidadesService, the needs-report (relação de necessidades) postings service its callers use.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class ContasRelNecessidadesService

        ''' <summary>
        ''' Função desenvolvida para os orçamentos (como ContasService.GetLancamentoContaPOC_Encargos_ParaOrcamentos):
        ''' das linhas DSMovPOC devolve as dos tipos de movimento pedidos que pertencem às relações de necessidades
        ''' (ou às da SASE) indicadas. As de parque escolar ficam marcadas com saldos iniciais = -99.
        ''' </summary>
        Public Function GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico As Integer, DSMovPOC As DataTable, DcContas As Dictionary(Of String, String), ListaTiposMovimentos As List(Of String), LPKsRelNec As List(Of Integer), LPKsRelNecSase As List(Of Integer), LPKsClassifParqueEscolar As List(Of Integer), UsaASE As Boolean) As List(Of DTOLancamentoContaPOC)
            Dim _Lanc As New List(Of DTOLancamentoContaPOC)
            If ListaTiposMovimentos.Count = 0 Then Return _Lanc
            Dim ContasSrv As New ContasService
            Dim LPKsRelNecParqueEscolar As List(Of Integer) = New RelacaoNecessidadesService().GetRelacoesNecessidadesParqueEscolar(AnoEconomico, LPKsClassifParqueEscolar)
            For Each r As DataRow In DSMovPOC.Rows
                Dim FKRelNec As Integer = DataRows.Try(r, "FK_RelacaoNecessidade", 0)
                Dim FKRelNecSase As Integer = DataRows.Try(r, "FK_RelacaoNecessidadeSASE", 0)
                Dim TipoMov As String = DataRows.Try(Of String)(r, "CodigoTipoLancamento", "")
                If Not ListaTiposMovimentos.Contains(TipoMov) Then Continue For
                If Not (LPKsRelNec.Contains(FKRelNec) Or (UsaASE AndAlso LPKsRelNecSase.Contains(FKRelNecSase))) Then Continue For
                Dim Lanc As DTOLancamentoContaPOC = ContasSrv.BuildDTOLancamentoPOC(DcContas, r)
                If FKRelNec <> 0 AndAlso LPKsRelNecParqueEscolar.Contains(FKRelNec) Then Lanc._FKSaldosIniciais = -99
                _Lanc.Add(Lanc)
            Next
            Return _Lanc
        End Function

        ''' <summary>
        ''' Lançamentos POC (RELNEC e RELNECENCERR) da relação de necessidades da SASE indicada, no ano económico.
        ''' </summary>
        Public Function GetLancamentoContaPOC_RelNecessidades_SASE(FKRelacaoNecessidadeSASE As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim _Lanc As New List(Of DTOLancamentoContaPOC)
            If FKRelacaoNecessidadeSASE = 0 Then Return _Lanc
            Dim elp As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & elp._NomeTabela & ".* FROM " & elp._NomeTabela & " "
            sSQL &= "WHERE " & elp._NomeTabelaPCampos & "[FK_RelacaoNecessidadeSASE] = @FKRelNecSase "
            sSQL &= "AND " & elp._NomeTabelaPCampos & "[CodigoTipoLancamento] IN (@Tipo1, @Tipo2) "
            sSQL &= "ORDER BY " & elp._NomeTabelaPCampos & "[PK_LancamentoPOC] ASC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKRelNecSase", FKRelacaoNecessidadeSASE),
                                        SQL.Parameter("Tipo1", OrigemLancamento.RELNEC.NomeReduzido), SQL.Parameter("Tipo2", OrigemLancamento.RELNECENCERR.NomeReduzido))
            Dim ContasSrv As New ContasService
            Dim dc As Dictionary(Of String, DTOContas) = ContasSrv.GetContas(1, False, AnoEconomico)
            Dim dcAux As Dictionary(Of String, String) = dc.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            For Each _r As DataRow In dt.Rows
                _Lanc.Add(ContasSrv.BuildDTOLancamentoPOC(dcAux, _r))
            Next
            Return _Lanc
        End Function

        ''' <summary>
        ''' The appropriation (cabimento) entries of a needs report: per classification, folio, funding
        ''' source and activity of its lines, the available appropriation (024) is debited and the
        ''' appropriations (0251) credited for the lines' total, as SNCOrcamentoService reads them back.
        ''' </summary>
        Public Function CreateLancamentoPOC_RelNecessidades(AnoEconomico As Integer, IdEscola As Integer, FKRelacaoNecessidades As Integer, DataLancamento As Date, LValores As List(Of DTORelacaoNecessidadesValor), Descricao As String) As List(Of DTOLancamentoContaPOC)
            Dim L As New List(Of DTOLancamentoContaPOC)
            If LValores Is Nothing Then Return L
            Dim Grupos = LValores.GroupBy(Function(x) New With {Key x.FK_ClassificacaoEconomica, Key x.Nome_ClassificacaoEconomica, Key x.FK_Folio, Key x.Tipo_Folio, Key x.Nome_FonteFinanciamento, Key x.Nome_Atividade})
            For Each G In Grupos
                Dim Valor As Double = UtilService.Arredonda(G.Sum(Function(x) x.ValorTotal_ComIva), 2)
                If Valor = 0 Then Continue For
                AddCabimento(L, AnoEconomico, DataLancamento, OrigemLancamento.RELNEC, Descricao, G.Key.FK_ClassificacaoEconomica, G.Key.Nome_ClassificacaoEconomica, G.Key.Nome_FonteFinanciamento, G.Key.Nome_Atividade, G.Key.Tipo_Folio, Valor, FKRelacaoNecessidades, 0)
            Next
            SNCCompromissoService.TrocaSinais(L)
            Return L
        End Function

        ''' <summary>
        ''' The appropriation entries of a SASE needs report (024 debit / 0251 credit), carrying
        ''' FK_RelacaoNecessidadeSASE; the folio gives the folio type of the accounts. The sector is not
        ''' part of the accounts. A negative value stays negative on its side: the caller that passes
        ''' one swaps the sides itself.
        ''' </summary>
        Public Function CreateLancamentoPOC_RelNecessidades_SASE(AnoEconomico As Integer, IdEscola As Integer, FKRelacaoNecessidadeSASE As Integer, DataLancamento As Date, Descricao As String, Valor As Double,
                                                                 FF As String, Atividade As String, ClEconomica As String, FKSetor As Integer, FKClEconomica As Integer, FKFolio As Integer) As List(Of DTOLancamentoContaPOC)
            Dim L As New List(Of DTOLancamentoContaPOC)
            Dim TipoFolio As String = ""
            If FKFolio > 0 Then
                Dim Folio As DTOFolio = New FolioService().GetDadosFolio(FKFolio)
                If Folio IsNot Nothing Then TipoFolio = Folio.Tipo_Folio.ToString
            End If
            AddCabimento(L, AnoEconomico, DataLancamento, OrigemLancamento.RELNEC, Descricao, FKClEconomica, ClEconomica, FF, Atividade, TipoFolio, Valor, 0, FKRelacaoNecessidadeSASE)
            Return L
        End Function

        ''' <summary>
        ''' CreateLancamentoPOC_RelNecessidades_SASE on the folio of the SASE report (the 0251 rows are
        ''' read back by the folio type), negative values posted on the opposite side.
        ''' </summary>
        Public Function CreateLancamentoPOC_RelNecSASE_SemDescricaoConta(AnoEconomico As Integer, IdEscola As Integer, FKRelacaoNecessidadeSASE As Integer, DataLancamento As Date, Descricao As String, Valor As Double,
                                                                        FF As String, Atividade As String, ClEconomica As String, FKSetor As Integer, FKClEconomica As Integer) As List(Of DTOLancamentoContaPOC)
            Dim L As List(Of DTOLancamentoContaPOC) = CreateLancamentoPOC_RelNecessidades_SASE(AnoEconomico, IdEscola, FKRelacaoNecessidadeSASE, DataLancamento, Descricao, Valor, FF, Atividade, ClEconomica, FKSetor, FKClEconomica, New InovarDal.DALSASE.RelacaoNecessidade(FKRelacaoNecessidadeSASE).Fk_Folio)
            SNCCompromissoService.TrocaSinais(L)
            Return L
        End Function

        ''' <summary>
        ''' The closing entries (RELNECENCERR) of a SASE needs report: its remaining balance leaves the
        ''' appropriations (0251 debit) back to the available appropriation (024 credit), on the folio
        ''' type of the report's folio as its appropriation. The year-end flag only changes the text,
        ''' which the caller builds.
        ''' </summary>
        Public Function CreateLancamentoPOC_RelNecessidadesEncerramento_ParaSASE(AnoEconomico As Integer, IdEscola As Integer, FKRelacaoNecessidadeSASE As Integer, DataLancamento As Date, ClEconomica As String,
                                                                                 FF As String, Atividade As String, Saldo As Double, Descricao As String, FKClEconomica As Integer, EncerramentoOrcamental As Boolean) As List(Of DTOLancamentoContaPOC)
            Dim L As New List(Of DTOLancamentoContaPOC)
            If Saldo = 0 Then Return L
            Dim TipoFolio As String = ""
            Dim FKFolio As Integer = New InovarDal.DALSASE.RelacaoNecessidade(FKRelacaoNecessidadeSASE).Fk_Folio
            If FKFolio > 0 Then
                Dim Folio As DTOFolio = New FolioService().GetDadosFolio(FKFolio)
                If Folio IsNot Nothing Then TipoFolio = Folio.Tipo_Folio.ToString
            End If
            AddCabimento(L, AnoEconomico, DataLancamento, OrigemLancamento.RELNECENCERR, Descricao, FKClEconomica, ClEconomica, FF, Atividade, TipoFolio, -Saldo, 0, FKRelacaoNecessidadeSASE)
            SNCCompromissoService.TrocaSinais(L)
            Return L
        End Function

        ''' <summary>
        ''' After a needs report's values were raised to cover negative balances, posts and saves the
        ''' extra appropriation (RELNEC, 024 / 0251) for each line whose balance is negative.
        ''' </summary>
        Public Sub checkLancamentoPOC_RelNecessidadesSaldoNegativo(IdEscola As Integer, Ano As Integer, FKRelacaoNecessidades As Integer, DataLancamento As Date, L As List(Of DTORelacaoNecessidadesValor), Descricao As String, UtilizadorLOG As String)
            Dim LNeg As List(Of DTORelacaoNecessidadesValor) = L.Where(Function(x) x._SaldoFinal < 0).ToList
            If LNeg.Count = 0 Then Exit Sub
            Dim LLanc As New List(Of DTOLancamentoContaPOC)
            For Each item In LNeg
                AddCabimento(LLanc, Ano, DataLancamento, OrigemLancamento.RELNEC, Descricao, item.FK_ClassificacaoEconomica, item.Nome_ClassificacaoEconomica, item.Nome_FonteFinanciamento, item.Nome_Atividade, item.Tipo_Folio, UtilService.Arredonda(-item._SaldoFinal, 2), FKRelacaoNecessidades, 0)
            Next
            Call New ContasService().SaveLancamentoContasPOC(IdEscola, Ano, LLanc, True, UtilizadorLOG, Nothing, Nothing)
        End Sub

        ''' <summary>
        ''' The SASE form of checkLancamentoPOC_RelNecessidadesSaldoNegativo: one appropriation for the
        ''' sum of the negative balances, on the report's classification, funding source and activity.
        ''' </summary>
        Public Sub checkLancamentoPOC_RelNecessidadesSaldoNegativo_SASE_2017(IdEscola As Integer, Ano As Integer, FKRelacaoNecessidadeSASE As Integer, DataLancamento As Date, L As List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos), Descricao As String,
                                                                             FF As String, Atividade As String, ClEconomica As String, FKSetor As Integer, FKClEconomica As Integer, UtilizadorLOG As String, FKFolio As Integer)
            Dim Valor As Double = UtilService.Arredonda(-L.Where(Function(x) x.SaldoFinal < 0).Sum(Function(x) x.SaldoFinal), 2)
            If Valor = 0 Then Exit Sub
            Dim LLanc As List(Of DTOLancamentoContaPOC) = CreateLancamentoPOC_RelNecessidades_SASE(Ano, IdEscola, FKRelacaoNecessidadeSASE, DataLancamento, Descricao, Valor, FF, Atividade, ClEconomica, FKSetor, FKClEconomica, FKFolio)
            Call New ContasService().SaveLancamentoContasPOC(IdEscola, Ano, LLanc, True, UtilizadorLOG, Nothing, Nothing)
        End Sub

        Private Sub AddCabimento(L As List(Of DTOLancamentoContaPOC), Ano As Integer, Data As Date, Origem As OrigemLancamento, Descricao As String, FKClassif As Integer, Classif As String, FF As String, Ativ As String, TipoFolio As String,
                                 Valor As Double, FKRelNec As Integer, FKRelNecSASE As Integer)
            L.Add(SNCCompromissoService.NovaLinha(Ano, Data, Origem, Descricao, SNCCompromissoService.ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "024", TipoFolio), Valor, 0, 0, 0, FKRelNec, FKRelNecSASE))
            L.Add(SNCCompromissoService.NovaLinha(Ano, Data, Origem, Descricao, SNCCompromissoService.ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "0251", TipoFolio), 0, Valor, 0, 0, FKRelNec, FKRelNecSASE))
        End Sub

    End Class
End Namespace
