' Stands in for the RequisicaoFundosService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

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
            ' Starts empty, and a new requisition with no funding source returns it that way.
            Dim LReq As New List(Of DTORequisicaoFundosRubrica)

            ' A key of 0 marks a requisition not yet saved, so its lines are built rather than
            ' read.
            If IDRequisicao = 0 Then
                ' Both a missing source and a source key of 0 end here with no lines at all.
                If Not fkFonteFCalcular.HasValue OrElse fkFonteFCalcular.Value = 0 Then Return LReq
                ' The funding source record is loaded only for its NumFonteFinanciamento, which is
                ' handed on with the key to build the lines.
                Dim FF As New D_FonteFinanciamento(fkFonteFCalcular.Value)
                LReq = GetClassificaoToRubricasReqfundos(IDEscola, Ano, fkFonteFCalcular.Value, FF.NumFonteFinanciamento, False)
                ' The freshly built list is passed in so that its lines carry the accumulated
                ' values before it is returned.
                CalculateAplicacaoVerbasBalancete2023(IDEscola, Ano, Mes, LReq)
                Return LReq
            End If

            ' The inner joins drop any stored line whose classification, activity or funding
            ' source key has no match. The aliases Rubrica, SubAlinea and RubricaAlinea are the
            ' names the loop reads back. Lines come out ordered by Classificacao, then SubAlinea.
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

            ' One service instance serves every row of the loop.
            Dim RcSer As New ReceitaNaoCobradaService
            ' Each stored line costs one further query for its uncollected revenues, so the query
            ' count grows with the number of lines.
            For Each dr As DataRow In DSRubricasReq.Tables(0).Rows
                ' Every field is read through Try with a typed default. A line's key of 0 would
                ' then be passed on to the revenue lookup.
                Dim PkReqRubrica As Integer = dr.Try("PK_RequisicaoFundosRubrica", 0)
                Dim DataPag As String = ""
                ' A NULL payment date becomes an empty string. Any other value is converted
                ' implicitly to String.
                If dr("DataPagamento") IsNot DBNull.Value Then DataPag = dr("DataPagamento")
                Dim rcs As List(Of DTOReceitaNaoCobrada) = RcSer.GetReceitasNaoCobradasParaRequisicaoFundos(IDEscola, Ano, PkReqRubrica, True)

                ' Arguments must follow the DTO constructor's order. RubricaAlinea comes before
                ' SubAlinea here, and the CDbl(0) defaults make the last two reads typed as
                ' Double.
                LReq.Add(New DTORequisicaoFundosRubrica(PkReqRubrica, dr.Try("FK_RubricaContabilidade", 0), dr.Try(Of String)("Rubrica", ""), dr.Try(Of String)("RubricaAlinea", ""), dr.Try(Of String)("SubAlinea", ""),
                                                        dr.Try("FK_FonteFinanciamento", 0), dr.Try(Of String)("NumFonteFinanciamento", ""), dr.Try("FK_Atividade", 0), dr.Try(Of String)("NumAtividade", ""),
                                                        dr.Try(Of Double)("Valor", 0), dr.Try(Of Double)("RequisitadoAcumulado", 0), dr.Try(Of Double)("EncLiquidadosAcumulados", 0), dr.Try(Of Double)("Saldo", 0),
                                                        dr.Try(Of Double)("EncargosLiquidar", 0), dr.Try(Of Double)("AplicacaoDasImportancias", 0), DataPag, rcs,
                                                        dr.Try(M_RequisicaoFundosRubricas.Columns.Compromisssos, CDbl(0)), dr.Try(M_RequisicaoFundosRubricas.Columns.SaldoComp, CDbl(0)), dr.Try(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, 0)))
            Next

            ' Lines keep the query's order.
            Return LReq
        End Function

    End Class
End Namespace

Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' Guias de receita da escola e ano (GuiasService.GetListaGuiasReceita) com o número de requisição de fundos
    ''' indicado; as guias apagadas (DeletedOn preenchido) ficam de fora.
    ''' </summary>
    Public Function GetGuiasReceitaDaRequisicao(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer) As List(Of DTOGuiaReceita)
        ' The filter runs in memory over every guia of the school and year. For example,
        ' NumeroRequisicao 3 keeps only guias whose _NReqFundos is 3 and whose DeletedOn is empty.
        Return New GuiasService().GetListaGuiasReceita(FKEscola, AnoEconomico).FindAll(Function(g) g._NReqFundos = NumeroRequisicao AndAlso Not g.DeletedOn.HasValue)
    End Function

End Class
End Namespace

Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' A requisição de material (Contabilidade) quando FKRequisicaoMaterial está preenchido, senão a requisição
    ''' de pessoal (base de dados Pessoal) FKRequisicaoPessoal; Nothing quando não existe.
    ''' </summary>
    Public Function GetInfoRequisicaoFundos(Optional FKRequisicaoMaterial As Integer = 0, Optional FKRequisicaoPessoal As Integer = 0) As DTORequisicaoFundos
        ' A material key takes precedence. When both keys are given, the staff key is ignored.
        If FKRequisicaoMaterial <> 0 Then
            ' A record loaded by a key that has no row reports IsNew, which is taken as "does not
            ' exist".
            If New M_RequisicaoFundos(FKRequisicaoMaterial).IsNew Then Return Nothing
            Return GetRequisicaoFundos(FKRequisicaoMaterial)
        End If

        ' With neither key given there is nothing to look up.
        If FKRequisicaoPessoal = 0 Then Return Nothing

        ' The header is read straight from the Pessoal database with a parameterised query, so
        ' only the first row is used.
        Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, "SELECT Ano, Mes, NumeroRequisicao, Observacoes FROM RequisicaoFundos WHERE (PK_RequisicaoFundos = @FKRequisicaoFundos)", SQL.Parameter("FKRequisicaoFundos", FKRequisicaoPessoal))
        If Dt.Rows.Count = 0 Then Return Nothing

        ' Valor adds the seven activity columns, with ISNULL counting missing ones as 0. For
        ' example, 100 in Activ190Valor, 50 in Activ957Valor and NULL elsewhere gives 150. Rows
        ' are ordered by key.
        Dim DtRubricas As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, "SELECT Pk_RequisicaoFundosRubrica, Fk_Rubrica, (ISNULL(Activ190Valor, 0) + ISNULL(Activ191Valor, 0) + ISNULL(Activ192Valor, 0) + ISNULL(Activ197Valor, 0) + ISNULL(Activ198Valor, 0) + ISNULL(Activ199Valor, 0) + ISNULL(Activ957Valor, 0)) AS Valor FROM RequisicaoFundosRubricas WHERE (Fk_RequisicaoFundos = @FKRequisicaoFundos) ORDER BY Pk_RequisicaoFundosRubrica", SQL.Parameter("FKRequisicaoFundos", FKRequisicaoPessoal))
        Dim Rubricas As New List(Of DTORequisicaoFundosRubrica)
        For Each r As DataRow In DtRubricas.Rows
            ' Only the key, Fk_Rubrica and Valor come from the data. Every description is empty,
            ' every accumulated amount is 0, and the uncollected revenues are Nothing.
            Rubricas.Add(New DTORequisicaoFundosRubrica(r.Try("Pk_RequisicaoFundosRubrica", 0), r.Try("Fk_Rubrica", 0), "", "", "", 0, "", 0, "", r.Try("Valor", 0.0), 0, 0, 0, 0, 0, "", Nothing, 0, 0, 0))
        Next

        ' Mes is read once because it feeds both the month argument and the (Mes > 12) flag. For
        ' example, 13 gives True and 12 gives False.
        Dim Mes As Integer = Dt.Rows(0).Try("Mes", 0)
        ' A staff requisition gets an empty guia list and zeros or False for the remaining fields,
        ' whatever the stored data holds.
        Return New DTORequisicaoFundos(FKRequisicaoPessoal, 0, Dt.Rows(0).Try("Ano", 0), Mes, (Mes > 12), Dt.Rows(0).Try("NumeroRequisicao", 0), Dt.Rows(0).Try("Observacoes", ""), 0,
                                       Rubricas, New List(Of DTORequisicaoFundosGuia), False, False, 0, 0, False, 0)
    End Function

    ''' <summary>
    ''' Marca a requisição como exportada para o IGeFE no mês: "P" na requisição de pessoal (base de dados
    ''' Pessoal), qualquer outro tipo na requisição de material (Contabilidade).
    ''' </summary>
    Public Sub SetRequisicaoExportadaIGEFE(IDRequisicao As Integer, Mes As Integer, LogUtilizadorIP As String, Tipo As String)
        ' Only the exact value "P" goes to the Pessoal database. Any other value, including
        ' Nothing or an empty string, updates the Contabilidade record.
        If Tipo = "P" Then
            ' A key with no row simply updates nothing. No error is raised.
            SQL.X(SubsonicProviderHelpers.Pessoal, "UPDATE RequisicaoFundos SET RequisicaoExportadaIGEFENoMes = @Mes WHERE (PK_RequisicaoFundos = @IDRequisicao)",
                  SQL.Parameter("Mes", Mes), SQL.Parameter("IDRequisicao", IDRequisicao))
        Else
            Dim dal As New M_RequisicaoFundos(IDRequisicao)
            ' A missing record ends the call silently, without saving.
            If dal.IsNew Then Exit Sub
            dal.RequisicaoExportadaIGEFENoMes = Mes
            ' LogUtilizadorIP is passed only on this branch, to the record's Save.
            dal.Save(LogUtilizadorIP)
        End If
    End Sub

    ''' <summary>
    ''' Guias de receita (não apagadas) da escola e ano com o número de requisição de fundos indicado, lidas na
    ''' base de dados da contabilidade cnnContab.
    ''' </summary>
    Public Function GetGuiasReceitaDaRequisicaoParaPessoal(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer, cnnContab As String) As List(Of DTOGuiaReceita)
        Dim Lista As New List(Of DTOGuiaReceita)
        ' Filtering on school, year, requisition number and DeletedOn is done in SQL against the
        ' connection string the caller gives. This is unlike GetGuiasReceitaDaRequisicao, which
        ' filters a loaded list.
        Dim Dt As DataTable = SQL.Q(cnnContab, "SELECT PK_GuiaReceita, DataGuia, NGuia, FonteFinanciamento, GuiaMaterial, Valor, NRequisicaoFundos, GuiaExportadaIGEFENoMes FROM G_GuiaReceita " &
                                    "WHERE (FK_Escola = @FKEscola) AND (AnoEconomico = @AnoEconomico) AND (NRequisicaoFundos = @NumeroRequisicao) AND (DeletedOn IS NULL) ORDER BY DataGuia, NGuia",
                                    SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("NumeroRequisicao", NumeroRequisicao))
        For Each Guia As DataRow In Dt.Rows
            ' An unreadable DataGuia falls back to 1/1/1900. .Date drops any time part, so guias
            ' of the same day compare equal on date.
            Lista.Add(New DTOGuiaReceita(Guia.Try("PK_GuiaReceita", 0), Guia.Try(Of DateTime)("DataGuia", #1/1/1900#).Date, Guia.Try("NGuia", ""), Guia.Try("FonteFinanciamento", "0"),
                                         Guia.Try(Of Boolean)("GuiaMaterial", False), Guia.Try("Valor", 0.0), Guia.Try("NRequisicaoFundos", 0), Guia.Try("GuiaExportadaIGEFENoMes", 0), Nothing))
        Next
        ' Guias come ordered by date, then number.
        Return Lista
    End Function

    ''' <summary>
    ''' Guias de comprovativo de receita de pessoal (não apagadas) da escola e ano com o número de requisição de
    ''' fundos indicado, lidas na base de dados da contabilidade cnnContab. A chave de uma guia de reembolso
    ''' vem negativa, que é como o chamador as distingue.
    ''' </summary>
    Public Function GetGuiasCompRecDaRequisicaoParaPessoal(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer, cnnContab As String) As List(Of DTOGuiaReceita)
        Dim Lista As New List(Of DTOGuiaReceita)
        ' Only guias flagged GuiaDePessoal = 1 and not deleted are read.
        Dim Dt As DataTable = SQL.Q(cnnContab, "SELECT PK_GuiaCompRec, DataGuia, NGuia, FK_FonteFinanciamento, Valor, NReqFundos, GuiaExportadaIGEFENoMes, Reembolso FROM G_GuiaCompRec " &
                                    "WHERE (FK_Escola = @FKEscola) AND (AnoEconomico = @AnoEconomico) AND (NReqFundos = @NumeroRequisicao) AND (GuiaDePessoal = 1) AND (DeletedOn IS NULL) ORDER BY DataGuia, NGuia",
                                    SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("NumeroRequisicao", NumeroRequisicao))
        For Each Guia As DataRow In Dt.Rows
            ' The key is taken first so that a refund can flip its sign.
            Dim PK As Integer = Guia.Try("PK_GuiaCompRec", 0)
            ' For example, guia 42 with Reembolso set is returned as -42. Callers must take the
            ' absolute value to reach the stored row.
            If Guia.Try(Of Boolean)("Reembolso", False) Then PK = -PK
            ' These guias are never material guias. FK_FonteFinanciamento fills the funding source
            ' field, with "0" as its default.
            Lista.Add(New DTOGuiaReceita(PK, Guia.Try(Of DateTime)("DataGuia", #1/1/1900#).Date, Guia.Try("NGuia", ""), Guia.Try("FK_FonteFinanciamento", "0"),
                                         False, Guia.Try("Valor", 0.0), Guia.Try("NReqFundos", 0), Guia.Try("GuiaExportadaIGEFENoMes", 0), Nothing))
        Next
        ' Same order as the revenue guias: date, then number.
        Return Lista
    End Function

End Class
End Namespace
