' Stands in for the RequisicaoFundosService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class RequisicaoFundosService

        ''' <summary>
        ''' The lines of a requisition from 2023 on, where each line carries an economic
        ''' classification (Fk_ClEconomica, D_ClassificacaoEconomica) instead of an accounting rubric.
        ''' A saved requisition returns its stored lines. A new one (IDRequisicao 0) gets one empty
        ''' line per economic classification in use for the funding source fkFonteFCalcular (none
        ''' without a source), with the accumulated values of CalculateAplicacaoVerbasBalancete2023.
        ''' </summary>
        Private Function GetRequisicaoFundosRubricas2023(IDRequisicao As Integer, IDEscola As Integer, Ano As Integer, Mes As Integer, fkFonteFCalcular As Integer?) As List(Of DTORequisicaoFundosRubrica)
            Dim LReq As New List(Of DTORequisicaoFundosRubrica)

            If IDRequisicao = 0 Then
                If Not fkFonteFCalcular.HasValue OrElse fkFonteFCalcular.Value = 0 Then Return LReq
                Dim FF As New D_FonteFinanciamento(fkFonteFCalcular.Value)
                LReq = GetClassificaoToRubricasReqfundos(IDEscola, Ano, fkFonteFCalcular.Value, FF.NumFonteFinanciamento, False)
                CalculateAplicacaoVerbasBalancete2023(IDEscola, Ano, Mes, LReq)
                Return LReq
            End If

            Dim DSRubricasReq As DataSet = DB.Select(M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                              M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                              D_ClassificacaoEconomica.Columns.Classificacao & " AS Rubrica",
                              D_ClassificacaoEconomica.Columns.SubAlinea & " AS SubAlinea",
                              D_ClassificacaoEconomica.Columns.Alinea & " AS RubricaAlinea",
                              M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                              D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                              M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                              D_Atividade.Columns.NumAtividade,
                              M_RequisicaoFundosRubricas.Columns.Valor,
                              M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado,
                              M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados,
                              M_RequisicaoFundosRubricas.Columns.Saldo,
                              M_RequisicaoFundosRubricas.Columns.EncargosLiquidar,
                              M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias,
                              M_RequisicaoFundosRubricas.Columns.DataPagamento,
                              M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica,
                              M_RequisicaoFundosRubricas.Columns.Compromisssos,
                              M_RequisicaoFundosRubricas.Columns.SaldoComp) _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn) _
                .InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
                .Where(M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos).IsEqualTo(IDRequisicao) _
                .OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao).OrderAsc(D_ClassificacaoEconomica.Columns.SubAlinea).ExecuteDataSet()

            Dim RcSer As New ReceitaNaoCobradaService
            For Each dr As DataRow In DSRubricasReq.Tables(0).Rows
                Dim PkReqRubrica As Integer = dr.Try("PK_RequisicaoFundosRubrica", 0)
                Dim DataPag As String = ""
                If dr("DataPagamento") IsNot DBNull.Value Then DataPag = dr("DataPagamento")
                Dim rcs As List(Of DTOReceitaNaoCobrada) = RcSer.GetReceitasNaoCobradasParaRequisicaoFundos(IDEscola, Ano, PkReqRubrica, True)

                LReq.Add(New DTORequisicaoFundosRubrica(PkReqRubrica, dr.Try("FK_RubricaContabilidade", 0), dr.Try(Of String)("Rubrica", ""), dr.Try(Of String)("RubricaAlinea", ""), dr.Try(Of String)("SubAlinea", ""),
                                                        dr.Try("FK_FonteFinanciamento", 0), dr.Try(Of String)("NumFonteFinanciamento", ""), dr.Try("FK_Atividade", 0), dr.Try(Of String)("NumAtividade", ""),
                                                        dr.Try(Of Double)("Valor", 0), dr.Try(Of Double)("RequisitadoAcumulado", 0), dr.Try(Of Double)("EncLiquidadosAcumulados", 0), dr.Try(Of Double)("Saldo", 0),
                                                        dr.Try(Of Double)("EncargosLiquidar", 0), dr.Try(Of Double)("AplicacaoDasImportancias", 0), DataPag, rcs,
                                                        dr.Try(M_RequisicaoFundosRubricas.Columns.Compromisssos, CDbl(0)), dr.Try(M_RequisicaoFundosRubricas.Columns.SaldoComp, CDbl(0)), dr.Try(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, CInt(0))))
            Next

            Return LReq
        End Function

    End Class
End Namespace
