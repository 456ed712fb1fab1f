' Stands in for the AuxiliosContasService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Objects
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Collections.Lists


Namespace DAL
    Partial Public Class AuxiliosContasService

        ''' <summary>
        ''' Descrição da linha "Cheque Nº ..." do lançamento NumeroLancamento do tipo CodigoTipoLancamento; vazio se não existir.
        ''' </summary>
        Private Function GetDescricaoLancamentoCheque(Ano As Integer, NumeroLancamento As Integer, CodigoTipoLancamento As String) As String
            Dim TabelaLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            Dim querySql = "SELECT TOP 1 " + TabelaLancPoc._NomeTabelaPCampos + "DescricaoLancamento FROM " + TabelaLancPoc._NomeTabela +
                           " WHERE (" + TabelaLancPoc._NomeTabelaPCampos + "AnoEconomico = @Ano) AND (" + TabelaLancPoc._NomeTabelaPCampos + "CodigoTipoLancamento = @CodigoTipoLancamento)" +
                           " AND (" + TabelaLancPoc._NomeTabelaPCampos + "NumeroLancamento = @NumeroLancamento) AND (" + TabelaLancPoc._NomeTabelaPCampos + "DescricaoLancamento LIKE @Cheque)" +
                           " ORDER BY " + TabelaLancPoc._NomeTabelaPCampos + "PK_LancamentoPOC DESC"
            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, querySql,
                           SQL.Parameter("Ano", Ano), SQL.Parameter("CodigoTipoLancamento", CodigoTipoLancamento),
                           SQL.Parameter("NumeroLancamento", NumeroLancamento), SQL.Parameter("Cheque", "Cheque Nº %"))
            If dt.Rows.Count = 0 Then Return ""
            Return DataRows.Try(dt.Rows(0), "DescricaoLancamento", "")
        End Function

        ''' <summary>
        ''' Regras de compra com pagamento a partir de 2018 para os compromissos SASE: como RetificaContaFornecedorCompPagamento,
        ''' sobre os lançamentos do encargo SASE.
        ''' </summary>
        Public Function RetificaContaFornecedorCompPagamentoSASE(IDEscola As Integer, Ano As Integer, ByVal Lpks As List(Of Integer), UtilizadorLOG As String) As String
            Dim cService As New ContasService
            Dim uService As New UtilService
            Dim svcEncargos As New InovarServices.SASE.EncargosService

            Dim LEncargos = svcEncargos.GetEncargo(IDEscola, Lpks)

            Dim vMsgInvalidas As String = ""

            For Each Encargo In LEncargos

                Dim LLancamentosAutoriz = cService.GetLancamentoContaPOC_EncargosASE(IDEscola, Ano, {Encargo.PK_Encargo}.ToList, False)

                LLancamentosAutoriz = ContasService.GetLancamentosSemAnulacoes(LLancamentosAutoriz)
                If LLancamentosAutoriz.Count = 0 Then Continue For

                Dim LLanctoFornecedor = LLancamentosAutoriz.Find(Function(x) x._ContaPOC.StartsWith("2") And x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
                If LLanctoFornecedor Is Nothing Then Continue For

                Dim LCompraPagto = LLancamentosAutoriz.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido).ToList
                If LCompraPagto.Count = 0 Then Continue For

                Dim LLanctoCompras = LCompraPagto.Find(Function(x) x._ContaPOC.StartsWith("2"))
                If LLanctoCompras Is Nothing Then Continue For

                LLanctoCompras._ContaPOC = LLanctoFornecedor._ContaPOC

                Dim DataLancAP = LCompraPagto.OrderByDescending(Function(x) x._DataLancamento).FirstOrDefault._DataLancamento

                Dim LLancamentosAutorizRetificar = LCompraPagto.Distinct(Function(x) x._NumeroLancamento).ToList

                If uService.CheckMesesBloqueado(IDEscola, DataLancAP.Year, DataLancAP.Month) Then DataLancAP = Date.Now.Date
                If DataLancAP.Year > Ano Then DataLancAP = CDate(New Date(Ano, 12, 31)).Date

                LLancamentosAutorizRetificar = LLancamentosAutorizRetificar.OrderByDescending(Function(x) x).ToList

                Dim Dic As New Dictionary(Of Integer, Integer)
                For xC As Integer = 0 To LLancamentosAutorizRetificar.Count - 1
                    Dim PKlancamentoAnular = LLancamentosAutorizRetificar(xC)
                    If Not Dic.ContainsKey(PKlancamentoAnular) Then Dic.Add(PKlancamentoAnular, -(xC + 1))
                Next

                Dim LNovosLancamentos As New List(Of DTOLancamentoContaPOC)

                For Each Lancto In LCompraPagto

                    Dim NovoLancamento = MilaLia.Core.Extensions.Objects.DeepClone(Lancto)

                    NovoLancamento._AnulacaoDePK = 0
                    NovoLancamento._PKLancamentoConta = 0

                    NovoLancamento._DataLancamento = DataLancAP

                    NovoLancamento._NumeroLancamento = MilaLia.Core.Extensions.Collections.Dictionaries.Try(Dic, Lancto._NumeroLancamento, -1)
                    If Not NovoLancamento._NumeroLancamento < 0 Then NovoLancamento._NumeroLancamento = -1

                    LNovosLancamentos.Add(NovoLancamento)

                Next

                If LNovosLancamentos.Count = 0 Then Continue For

                Dim LContasCC = LNovosLancamentos.Distinct(Function(x) x._ContaPOC).ToList
                Dim LMsgNaoValidas = New ValidacaoService().CheckContasPocValidas(Ano, LContasCC)

                If LMsgNaoValidas.Count > 0 Then
                    vMsgInvalidas &= vbNewLine & "RDF » " & Encargo.Numero_RDF & vbNewLine & String.Join(vbNewLine, LMsgNaoValidas) & "---------------------------------------"
                    Continue For
                End If

                For Each PKLancamentoRetificar In LLancamentosAutorizRetificar
                    cService.AnularPacoteLancamentos_V2(Ano, IDEscola, PKLancamentoRetificar, UtilizadorLOG, DataLancAP, Nothing, Nothing)
                Next

                cService.SaveLancamentoPOC(IDEscola, Ano, LNovosLancamentos, True, UtilizadorLOG, Nothing)

            Next

            Return vMsgInvalidas

        End Function

    End Class
End Namespace
