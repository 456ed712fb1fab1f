' Stands in for SNCInventarioService, the SNC (from 2017) inventory service, with the members its callers here use.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class SNCInventarioService

    ''' <summary>
    ''' SNC counterpart of OperNaoOrcamentaisService.ComparaAmortizacoesComContabilidadeNoMes: the
    ''' month's depreciation of each inventory item in the inventory API against the amounts in
    ''' ListaDados, one line per item whose amounts differ by more than 0.001. Nothing when the
    ''' endpoint is blank; the status and message when the API reports failure.
    ''' </summary>
    Public Function ComparaAmortizacoesComContabilidadeNoMes(AnoEconomico As Integer, Mes As Integer, ListaDados As List(Of DALDTOs.DTOAmortCentroCustos), EndPointCIBE As String) As List(Of String)
        Dim Lista As New List(Of String)
        Dim ApiC As DALDTOs.APIResponse(Of List(Of OperNaoOrcamentaisService.AmortizacaoCorrente)) = New OperNaoOrcamentaisService().GetAmortizacoesCorrentesDoMes(AnoEconomico, Mes, EndPointCIBE)
        If ApiC Is Nothing Then Return Nothing
        If ApiC.Success = False Then
            Lista.Add(ApiC.Status.ToString & ": " & ApiC.Message)
            Return Lista
        End If

        Dim DcAmort As New Dictionary(Of Integer, OperNaoOrcamentaisService.AmortizacaoCorrente)
        Dim lstInventarios As New List(Of Integer)
        For Each inv In If(ApiC.Dados, New List(Of OperNaoOrcamentaisService.AmortizacaoCorrente))
            If Not DcAmort.ContainsKey(inv.IdInv) Then
                DcAmort.Add(inv.IdInv, inv)
                lstInventarios.Add(inv.IdInv)
            End If
        Next

        Dim DcListaAtual As New Dictionary(Of Integer, OperNaoOrcamentaisService.AmortizacaoCorrente)
        For Each d In ListaDados
            If Not DcListaAtual.ContainsKey(d.IdInv) Then
                DcListaAtual.Add(d.IdInv, New OperNaoOrcamentaisService.AmortizacaoCorrente(d.IdInv, d.NInv, d.AmMesCorr, d.AmMesCorr > 0, AnoEconomico, Mes, d.Cl42, d.ContaSNC))
                If Not DcAmort.ContainsKey(d.IdInv) Then lstInventarios.Add(d.IdInv)
            Else
                DcListaAtual(d.IdInv).AmortCor += CDec(d.AmMesCorr)
            End If
        Next

        For Each Id In lstInventarios
            Dim VAtual As Double = 0
            Dim VAntigo As Double = 0
            Dim N As Integer = 0
            Dim ClPatri As String = ""
            If DcListaAtual.ContainsKey(Id) Then
                VAtual = DcListaAtual(Id).AmortCor
                N = DcListaAtual(Id).NumInv
            End If
            If DcAmort.ContainsKey(Id) Then
                VAntigo = DcAmort(Id).AmortCor
                N = DcAmort(Id).NumInv
                ClPatri = DcAmort(Id).Clpat
            End If
            If CDec(Math.Abs(VAtual - VAntigo)) > 0.001 Then
                Lista.Add("Nº Inv. " & N & ", ano " & AnoEconomico & ", mês " & Mes & ", Cl. Patri: " & ClPatri & ", tem valor amortiz. " & VAntigo.ToString("0.0000") & ", e na contabilidade está como " & VAtual.ToString("0.0000"))
            End If
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Amortizações do período (AmortMesCorrente das amortizações gravadas de MesInicial a MesFinal do ano) somadas por classe
    ''' patrimonial. Lê D_POCEAmortizacoes/D_POCEAmortizacoesValores como OperNaoOrcamentaisService.CarregaAmortizacaoValoresPeriodo;
    ''' usada por ImprimirAtivosNaoCorrentes como as regularizações de cada conta.
    ''' </summary>
    Public Function GetDicContaAmortizacoesPeriodo(AnoEconomico As Integer, MesInicial As Integer, MesFinal As Integer) As Dictionary(Of String, Double)
        Dim dc As New Dictionary(Of String, Double)
        Dim SqlTxt As String = DB.Select(D_POCEAmortizacoesValores.ClPatrimonialColumn.QualifiedName, "SUM(" & D_POCEAmortizacoesValores.AmortMesCorrenteColumn.QualifiedName & ") AS Valor").
            From(D_POCEAmortizacoesValores.Schema).
            InnerJoin(D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).BuildSqlStatement()
        SqlTxt &= " WHERE " & D_POCEAmortizacoes.AnoColumn.QualifiedName & "=@AnoEconomico AND " & D_POCEAmortizacoes.MesColumn.QualifiedName & ">=@MesInicial AND " &
                  D_POCEAmortizacoes.MesColumn.QualifiedName & "<=@MesFinal GROUP BY " & D_POCEAmortizacoesValores.ClPatrimonialColumn.QualifiedName
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTxt,
                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("MesInicial", MesInicial), SQL.Parameter(Of Integer)("MesFinal", MesFinal))
        For Each r As DataRow In dt.Rows
            Dim Conta As String = DataRows.Try(Of String)(r, D_POCEAmortizacoesValores.Columns.ClPatrimonial, "")
            If Conta = "" Then Continue For
            dc(Conta) = DataRows.Try(Of Double)(r, "Valor", 0)
        Next
        Return dc
    End Function

End Class
End Namespace
