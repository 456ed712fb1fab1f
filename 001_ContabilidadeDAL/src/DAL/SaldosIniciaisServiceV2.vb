' Stands in for SaldosIniciaisServiceV2, the opening-balances (SNC, from 2018) service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class SaldosIniciaisServiceV2

        ''' <summary>
        ''' Lançamentos POC de abertura (saldos iniciais, SALDOSINICIASV2) da escola no ano económico.
        ''' </summary>
        Public Function GetLancamentosPOC(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Return New ContasService().GetLancamentoContaPOC(IdEscola, AnoEconomico, New List(Of String) From {OrigemLancamento.SALDOSINICIASV2.NomeReduzido})
        End Function

        ''' <summary>
        ''' Os mesmos lançamentos que GetLancamentosPOC, anulações incluídas; o terceiro argumento não é lido
        ''' (o único chamador passa True e separa ele próprio as anulações).
        ''' </summary>
        Public Function GetLancamentosPOC_SI(IdEscola As Integer, AnoEconomico As Integer, Flag As Boolean) As List(Of DTOLancamentoContaPOC)
            Return GetLancamentosPOC(IdEscola, AnoEconomico)
        End Function

        ''' <summary>
        ''' As turmas das linhas analíticas de saldos iniciais indicadas (D_AnaliticaTurmasSInic), por FK_AnaliticaSInic.
        ''' Uma lista vazia devolve um dicionário vazio sem consulta.
        ''' </summary>
        Public Function CarregaDcTurmasAnalitica(LstIdAnaliticas As List(Of Integer)) As Dictionary(Of Integer, List(Of DTOTurmas))
            Dim dc As New Dictionary(Of Integer, List(Of DTOTurmas))
            If LstIdAnaliticas Is Nothing OrElse LstIdAnaliticas.Count = 0 Then Return dc
            Dim sSQL As String = "SELECT * FROM D_AnaliticaTurmasSInic WHERE FK_AnaliticaSInic IN " & UtilService.BuildIN(LstIdAnaliticas, "")
            For Each r As DataRow In SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL).Rows
                Dim FkAnalitica As Integer = DataRows.Try(r, "FK_AnaliticaSInic", 0)
                If Not dc.ContainsKey(FkAnalitica) Then dc.Add(FkAnalitica, New List(Of DTOTurmas))
                dc(FkAnalitica).Add(New DTOTurmas(DataRows.Try(r, "PK_AnaliticaTurmasSInic", 0), DataRows.Try(r, "IdTurma", 0), DataRows.Try(r, "IdEscola", 0),
                                                  DataRows.Try(r, "IdAnoEscolar", 0), DataRows.Try(Of String)(r, "Turma", ""), 0))
            Next
            Return dc
        End Function

        ''' <summary>
        ''' As disciplinas das linhas analíticas de saldos iniciais indicadas (D_AnaliticaDiscSInic), por FK_Analitica.
        ''' Uma lista vazia devolve um dicionário vazio sem consulta.
        ''' </summary>
        Public Function CarregaDcDisciplinasAnalitica(LstIdAnaliticas As List(Of Integer)) As Dictionary(Of Integer, List(Of DTODisciplina))
            Dim dc As New Dictionary(Of Integer, List(Of DTODisciplina))
            If LstIdAnaliticas Is Nothing OrElse LstIdAnaliticas.Count = 0 Then Return dc
            Dim sSQL As String = "SELECT * FROM D_AnaliticaDiscSInic WHERE FK_Analitica IN " & UtilService.BuildIN(LstIdAnaliticas, "")
            For Each r As DataRow In SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL).Rows
                Dim FkAnalitica As Integer = DataRows.Try(r, "FK_Analitica", 0)
                If Not dc.ContainsKey(FkAnalitica) Then dc.Add(FkAnalitica, New List(Of DTODisciplina))
                dc(FkAnalitica).Add(New DTODisciplina(DataRows.Try(r, "PK_AnaliticaDiscSinic", 0), DataRows.Try(r, "IdDisciplina", 0),
                                                      DataRows.Try(r, "IdEscola", 0), DataRows.Try(Of String)(r, "Disciplina", "")))
            Next
            Return dc
        End Function

    End Class
End Namespace
