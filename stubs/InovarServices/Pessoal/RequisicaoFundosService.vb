' Stands in for the other product's staff funds-request service (Pessoal database); only the members its callers here use.
Imports InovarServices.DALDTOs
Imports InovarServices.DALDTOsPESSOAL

Namespace InovarServices.Pessoal

    Public Class RequisicaoFundosService

        ''' <summary>
        ''' The funds request of the school for the month and funding source, with its rubric lines
        ''' when ComRubricas; Nothing when there is none.
        ''' </summary>
        Public Function DaDadosRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, FonteFinanciamento As Integer, ComRubricas As Boolean,
                                                Optional Utilizador As String = "", Optional IDRequisicao As Integer = 0) As DTORequisicaoFundos
            Dim dt As DataTable = Tabela(BaseDados.Pessoal, "SELECT TOP 1 PK_RequisicaoFundos, NumeroRequisicao, Mes, Observacoes FROM RequisicaoFundos " &
                                         "WHERE FK_Escola = @IDEscola AND Ano = @Ano AND Mes = @Mes AND FonteFinanciamento = @FF AND (@ID = 0 OR PK_RequisicaoFundos = @ID) AND DeletedOn IS NULL",
                                         "@IDEscola", IDEscola, "@Ano", AnoEconomico, "@Mes", Mes, "@FF", FonteFinanciamento, "@ID", IDRequisicao)
            If dt.Rows.Count = 0 Then Return Nothing
            Dim r As DataRow = dt.Rows(0)
            Dim dto As New DTORequisicaoFundos With {.PK_RequisicaoFundos = Valor(Of Integer)(r, "PK_RequisicaoFundos"), .Numero_Requisicao = Valor(Of Integer)(r, "NumeroRequisicao"),
                                                     .Mes_Requisicao = Valor(Of Integer)(r, "Mes"), .Mes = Valor(Of Integer)(r, "Mes"), .Observacoes_Requisicao = Valor(Of String)(r, "Observacoes")}
            If ComRubricas Then
                dto.ReqFundos_Rubricas = (From l As DataRow In Tabela(BaseDados.Pessoal, "SELECT R.PK_RequisicaoFundosRubricas, R.FK_Rubrica, T.ClassificacaoEconomica, R.Valor, R.ValorActiv190, R.ValorActiv191, R.ValorActiv192, R.ValorActiv197, R.ValorActiv198, R.ValorActiv199, R.ValorActiv957, R.DataPagamento " &
                                                                  "FROM RequisicaoFundosRubricas AS R LEFT JOIN TabelaRubricas AS T ON T.Pk_TabelaRubrica = R.FK_Rubrica WHERE R.FK_RequisicaoFundos = @ID",
                                                                  "@ID", dto.PK_RequisicaoFundos).Rows
                                          Select New DTORequisicaoFundos.Rubrica With {.PK_RequisicaoFundosRubrica = Valor(Of Integer)(l, "PK_RequisicaoFundosRubricas"), .FK_Rubrica = Valor(Of Integer)(l, "FK_Rubrica"),
                                                                                      .Sigla_Rubrica = Valor(Of String)(l, "ClassificacaoEconomica"), .Valor_Total = Valor(Of Double)(l, "Valor"),
                                                                                      .Valor_Activ190 = Valor(Of Double)(l, "ValorActiv190"), .Valor_Activ191 = Valor(Of Double)(l, "ValorActiv191"), .Valor_Activ192 = Valor(Of Double)(l, "ValorActiv192"),
                                                                                      .Valor_Activ197 = Valor(Of Double)(l, "ValorActiv197"), .Valor_Activ198 = Valor(Of Double)(l, "ValorActiv198"), .Valor_Activ199 = Valor(Of Double)(l, "ValorActiv199"),
                                                                                      .Valor_Activ957 = Valor(Of Double)(l, "ValorActiv957"), .Data_Pagamento = Data(l, "DataPagamento")}).ToList()
            End If
            Return dto
        End Function

        ''' <summary>The document attached to the funds request; its fields are "" when there is none.</summary>
        Public Function GetDocumentoRequisicaoFundos(IDRequisicao As Integer) As DTORequisicaoFundos.DTODocumentoReqFundos
            Dim dto As New DTORequisicaoFundos.DTODocumentoReqFundos With {._DocumentoB64 = "", ._NomeDocumento = "", ._TipoDocumento = ""}
            Dim dt As DataTable = Tabela(BaseDados.Pessoal, "SELECT DocumentoReqFundos, NomeDocumentoReqFundos, TipoDocumentoReqFundos FROM RequisicaoFundos WHERE PK_RequisicaoFundos = @ID", "@ID", IDRequisicao)
            If dt.Rows.Count = 0 Then Return dto
            dto._DocumentoB64 = If(Valor(Of String)(dt.Rows(0), "DocumentoReqFundos"), "")
            dto._NomeDocumento = If(Valor(Of String)(dt.Rows(0), "NomeDocumentoReqFundos"), "")
            dto._TipoDocumento = If(Valor(Of String)(dt.Rows(0), "TipoDocumentoReqFundos"), "")
            Return dto
        End Function

        ''' <summary>The summary lines of the funds requests that entered the cash sheet in the month, by funding source.</summary>
        Public Function GetRequisicaoFundosResumoPelaEntradaFC(Ano As Integer, Mes As Integer) As Dictionary(Of Integer, List(Of DTOReqFundosResumo))
            Dim res As New Dictionary(Of Integer, List(Of DTOReqFundosResumo))
            For Each r As DataRow In Tabela(BaseDados.Pessoal, "SELECT R.FonteFinanciamento, R.Ano, R.Mes, S.TipoRegisto, S.ValorEntradaFC FROM RequisicaoFundosResumo AS S INNER JOIN RequisicaoFundos AS R ON R.PK_RequisicaoFundos = S.FK_RequisicaoFundos " &
                                            "WHERE YEAR(S.DataEntradaFC) = @Ano AND MONTH(S.DataEntradaFC) = @Mes AND R.DeletedOn IS NULL", "@Ano", Ano, "@Mes", Mes).Rows
                Dim ff As Integer = Valor(Of Integer)(r, "FonteFinanciamento")
                If Not res.ContainsKey(ff) Then res.Add(ff, New List(Of DTOReqFundosResumo))
                res(ff).Add(New DTOReqFundosResumo With {._TipoRegisto = Valor(Of Integer)(r, "TipoRegisto"), ._ValorEntradaFC = Valor(Of Double)(r, "ValorEntradaFC"),
                                                     ._AnoRequisicao = Valor(Of Integer)(r, "Ano"), ._MesRequisicao = Valor(Of Integer)(r, "Mes")})
            Next
            Return res
        End Function

        ''' <summary>Sets the payment date of the request rubric line.</summary>
        Public Sub UpdateDataPagamentoReqFundosRubrica(IDReqFundosRubrica As Integer, Dia As Date, Utilizador As String)
            Executar(BaseDados.Pessoal, "UPDATE RequisicaoFundosRubricas SET DataPagamento = @Dia, ModifiedOn = GETDATE(), ModifiedBy = @Utilizador WHERE PK_RequisicaoFundosRubricas = @ID",
                     "@Dia", Dia, "@Utilizador", Utilizador, "@ID", IDReqFundosRubrica)
        End Sub

        ''' <summary>Clears the payment date of those request rubric lines.</summary>
        Public Sub DeleteDataPagamentoReqFundos(ListaIDReqFundosRubricas As List(Of Integer), Utilizador As String)
            Dim pares As New List(Of Object) From {"@Utilizador", Utilizador}
            Executar(BaseDados.Pessoal, "UPDATE RequisicaoFundosRubricas SET DataPagamento = NULL, ModifiedOn = GETDATE(), ModifiedBy = @Utilizador WHERE PK_RequisicaoFundosRubricas IN " &
                     ListaIN("pk", ListaIDReqFundosRubricas, pares), pares.ToArray())
        End Sub

    End Class

End Namespace
