' Stands in for the missing IGEFEService: this product's store of the IGEFE exports (headers, send logs, bank reconciliation, commitment requests).
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports IgefeLIB.Models
Imports IgefeLIB.Services
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class IGEFEService

#Region "EXPORTAÇÃO IGEFE"

    ''' <summary>
    ''' True when the school has an IGEFE export for Ano. CnnContab, when given, is the
    ''' accounting connection to read; otherwise the configured one.
    ''' </summary>
    Public Function checkEscolaExportaIGEFE(Ano As Integer, CnnContab As String) As Boolean
        Dim Cnn As String = If(String.IsNullOrEmpty(CnnContab), SubsonicProviderHelpers.Contabilidade, CnnContab)
        Dim sSQL As String = "SELECT COUNT(*) FROM " & Tables.D_ExportacaoIGEFE & " WHERE (" & D_ExportacaoIGEFE.Columns.Ano & " = @Ano)"
        Dim dt As DataTable = SQL.Q(Cnn, sSQL, SQL.Parameter("Ano", Ano))
        Return CInt(dt.Rows(0)(0)) > 0
    End Function

    Public Function DaIdExportacaoIGEFE(IDEscola As Integer, Ano As Integer, Mes As Integer) As Integer
        Dim vData As DataSet = DB.Select(D_ExportacaoIGEFE.Columns.PK_ExportacaoIGEFE) _
            .From(D_ExportacaoIGEFE.Schema) _
            .Where(D_ExportacaoIGEFE.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_ExportacaoIGEFE.Columns.Ano).IsEqualTo(Ano) _
            .And(D_ExportacaoIGEFE.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet()
        If vData.Tables(0).Rows.Count() <> 0 Then
            If vData.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                Return CInt(vData.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function

    ''' <summary>
    ''' The header of the IGEFE export of the school for Ano and Mes: its id (0 when none), the
    ''' school code and the school year. Only the header is read; the data lists stay Nothing.
    ''' </summary>
    Public Function DaDadosExportacaoIGEFE(IDEscola As Integer, Ano As Integer, Mes As Integer, SoLerDados As Boolean) As DTOExpContabilidadeMISI
        Return CabecalhoExportacao(DaIdExportacaoIGEFE(IDEscola, Ano, Mes), IDEscola, Ano, Mes)
    End Function

    ''' <summary>
    ''' The header of the IGEFE export PkExportacao: the school code and NIF and the school year.
    ''' </summary>
    Private Function CabecalhoExportacao(PkExportacao As Integer, IDEscola As Integer, Ano As Integer, Mes As Integer) As DTOExpContabilidadeMISI
        Dim AnoEscolar As String
        ' September to December belong to the school year that starts in Ano.
        If Mes >= 9 Then
            AnoEscolar = Ano & "/" & Ano + 1
        Else
            AnoEscolar = Ano - 1 & "/" & Ano
        End If

        Dim Escola As New D_Escola(IDEscola)
        Dim NIF As String = ""
        If (Escola.NIFHasValue) Then NIF = Escola.NIF

        Return New DTOExpContabilidadeMISI(PkExportacao, Escola.CodigoEscola, Date.Now.ToShortDateString, Ano,
                                           AnoEscolar, Mes, NIF, "", "", "", "", Nothing, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The months of Ano up to Mes that are not locked in D_MesesAnoEconomico, so still to be
    ''' exported.
    ''' </summary>
    Public Function GetListaMesesDesbloqParaExportar(Ano As Integer, Mes As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT " & D_MesesAnoEconomico.Columns.Mes & " FROM " & Tables.D_MesesAnoEconomico &
                             " WHERE (" & D_MesesAnoEconomico.Columns.AnoEconomico & " = @Ano) AND (" & D_MesesAnoEconomico.Columns.Mes & " <= @Mes)" &
                             " AND (ISNULL(" & D_MesesAnoEconomico.Columns.Bloqueado & ", 0) = 0) ORDER BY " & D_MesesAnoEconomico.Columns.Mes
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
        Dim Lista As New List(Of Integer)
        For Each dr As DataRow In dt.Rows
            Dim m As Integer = dr.Try(D_MesesAnoEconomico.Columns.Mes, 0)
            If Not Lista.Contains(m) Then Lista.Add(m)
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' True when the year's postings table holds postings dated in Mes of Ano.
    ''' </summary>
    Public Function checkTemMovimentosParaEnviar(IDEscola As Integer, Ano As Integer, Mes As Integer) As Boolean
        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        Dim sSQL As String = "SELECT COUNT(*) FROM " & TabLancPoc._NomeTabela &
                             " WHERE (" & TabLancPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (MONTH(" & TabLancPoc._NomeTabelaPCampos & "DataLancamento) = @Mes)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
        Return CInt(dt.Rows(0)(0)) > 0
    End Function

    Public Function GravaExportacaoIGEFELOG(IDExportacao As Integer, VersaoSoftware As String, EnviouFicheiro As Boolean, EnvioComSucesso As Boolean,
                                            RelatorioErros As Byte(), RelatorioEnvioFicheiro As String, FicheiroZIP As Byte(), NomeFicheiroZIP As String,
                                            EnderecoIP As String, Utilizador As String, LogUtilizadorIP As String,
                                            BalanceteAnalitico As Boolean, BalanceteFinanceiro As Boolean, BalanceteOrcamental As Boolean,
                                            FundosDisponiveis As Boolean, Guias As Boolean, Movimentos As Boolean, Obrigacoes As Boolean,
                                            PagamentosAtraso As Boolean, ReceitaLiquida As Boolean, ReqFundosMaterial As Boolean, ReqFundosPessoal As Boolean) As Integer
        ' Every call adds a new log row.
        Dim LogExp As D_ExportacaoIGEFELog = New D_ExportacaoIGEFELog(0)

        LogExp.FK_ExportacaoIGEFE = IDExportacao
        LogExp.VersaoSoftware = VersaoSoftware
        LogExp.EnviouFicheiro = EnviouFicheiro
        LogExp.EnvioComSucesso = EnvioComSucesso
        If (RelatorioErros IsNot Nothing) Then LogExp.RelatorioErros = RelatorioErros
        LogExp.RelatorioEnvioFicheiro = RelatorioEnvioFicheiro
        If (FicheiroZIP IsNot Nothing) Then LogExp.Ficheiro = FicheiroZIP
        LogExp.NomeFicheiro = NomeFicheiroZIP
        LogExp.EnderecoIP = EnderecoIP
        LogExp.Utilizador = Utilizador
        LogExp.BalanceteAnalitico = BalanceteAnalitico
        LogExp.BalanceteFinanceiro = BalanceteFinanceiro
        LogExp.BalanceteOrcamental = BalanceteOrcamental
        LogExp.FundosDisponiveis = FundosDisponiveis
        LogExp.Guias = Guias
        LogExp.Movimentos = Movimentos
        LogExp.Obrigacoes = Obrigacoes
        LogExp.PagamentosAtraso = PagamentosAtraso
        LogExp.ReceitaLiquida = ReceitaLiquida
        LogExp.ReqFundosMaterial = ReqFundosMaterial
        LogExp.ReqFundosPessoal = ReqFundosPessoal

        LogExp.Save(LogUtilizadorIP)

        Return LogExp.PK_ExportacaoIGEFELog
    End Function

#End Region

#Region "RECONCILIAÇÃO BANCÁRIA"

    ''' <summary>
    ''' The header of the bank reconciliation export of the school for Ano and Mes
    ''' (D_ExpIGEEFE_RecBancaria): its id (0 when none), the school code and the school year.
    ''' </summary>
    Public Function GetDadosExpRecBancariaIGEFE(IDEscola As Integer, Ano As Integer, Mes As Integer, SoLerDados As Boolean) As DTOExpContabilidadeMISI
        Dim sSQL As String = "SELECT PK_ExpIGEEFE_RecBancaria FROM " & Tables.D_ExpIGEEFE_RecBancaria &
                             " WHERE (FK_Escola = @IDEscola) AND (Ano = @Ano) AND (Mes = @Mes) AND (DeletedOn IS NULL)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("Mes", Mes))
        Dim PkExportacao As Integer = 0
        If dt.Rows.Count > 0 Then PkExportacao = dt.Rows(0).Try("PK_ExpIGEEFE_RecBancaria", 0)

        Return CabecalhoExportacao(PkExportacao, IDEscola, Ano, Mes)
    End Function

    ''' <summary>
    ''' The bank account lines saved for the reconciliation export IDExportacao.
    ''' </summary>
    Public Function GetExpRecBancariaIGEFE_Linhas(IDEscola As Integer, Ano As Integer, Mes As Integer, IDExportacao As Integer, ComLinhasApagadas As Boolean) As List(Of DTOExpRecBancariaIGEFE)
        Dim Lista As New List(Of DTOExpRecBancariaIGEFE)
        Dim sSQL As String = "SELECT DescricaoBanco, IBAN, SaldoBancario, OPTransitoAdicionar, OPTransitoSubtrair, SaldoContabilistico, Comissoes, DeletedOn FROM " & Tables.D_ExpIGEEFE_RecBancariaLinhas &
                             " WHERE (Fk_ExpIGEEFE_RecBancaria = @IDExportacao)"
        If Not ComLinhasApagadas Then sSQL &= " AND (DeletedOn IS NULL)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDExportacao", IDExportacao))
        For Each dr As DataRow In dt.Rows
            Dim Linha As New DTOExpRecBancariaIGEFE
            Linha._DescricaoBanco = dr.Try("DescricaoBanco", "")
            Linha._IBAN = dr.Try("IBAN", "")
            Linha._SaldoBancario = dr.Try("SaldoBancario", 0.0)
            Linha._TransitoAdicionar = dr.Try("OPTransitoAdicionar", 0.0)
            Linha._TransitoSubtrair = dr.Try("OPTransitoSubtrair", 0.0)
            Linha._SaldoContabilistico = dr.Try("SaldoContabilistico", 0.0)
            Linha._Comissoes = dr.Try("Comissoes", 0.0)
            Linha._DeleteLinha = dr("DeletedOn") IsNot DBNull.Value
            Lista.Add(Linha)
        Next
        Return Lista
    End Function

#End Region

#Region "ORÇAMENTO ATRIBUÍDO"

    ''' <summary>
    ''' Records an import of the assigned budget in D_LOG, with the message attached as the text
    ''' file NomeFicheiro. Returns the log id, the value E_Orcamento.FK_LogImpIGEFE refers to.
    ''' </summary>
    Public Function SaveLOGImportacaoOrcamentoAtribuido(AnoEconomico As Integer, Mensagem As String, Versao As String, EnderecoIP As String, NomeFicheiro As String, Sucesso As Boolean, UtilizadorLOG As String) As Integer
        Dim Registo As String = "Versão: " & Versao & " | IP: " & EnderecoIP & " | Ficheiro: " & NomeFicheiro & " | Sucesso: " & If(Sucesso, "Sim", "Não") & " | " & Mensagem
        Dim Anexo As Byte() = System.Text.Encoding.UTF8.GetBytes(If(Mensagem, ""))
        Return (New UtilService).SaveRegistoLOG(AnoEconomico, "IMPORTAÇÃO ORÇAMENTO ATRIBUÍDO IGEFE", Registo, Anexo, UtilizadorLOG)
    End Function

#End Region

#Region "PEDIDOS COMPROMISSOS"

    ''' <summary>
    ''' Reads the commitment requests of the school for AnoLetivo from the IGEFE service (the test
    ''' service when Testes). With GravaLOG the request is recorded in D_LOG. A service error is
    ''' thrown.
    ''' </summary>
    Public Function GetPedidosCompromissosIGEFEE(CodigoEscola As Integer, NifEscola As String, Versao As String, EnderecoIP As String, AnoLetivo As Integer, UtilizadorLOG As String, Testes As Boolean, GravaLOG As Boolean) As PedidosCompromissos
        Dim IM As New ContabilidadeManager()
        Dim Res As Resultado(Of PedidosCompromissos) = IM.GetPedidosCompromissos(CStr(CodigoEscola), NifEscola, AnoLetivo, Testes)

        If GravaLOG Then
            Dim Registo As String = "Versão: " & Versao & " | IP: " & EnderecoIP & " | " & If(Res.Success, "OK", Res.Msg)
            Call (New UtilService).SaveRegistoLOG(AnoLetivo, "PEDIDO COMPROMISSOS DO ANO " & AnoLetivo, Registo, Nothing, UtilizadorLOG)
        End If

        If Not Res.Success Then Throw New Exception(Res.Msg)

        Dim Pedidos As PedidosCompromissos = If(Res.Dados, New PedidosCompromissos)
        If Pedidos.Pedidos Is Nothing Then Pedidos.Pedidos = New List(Of PedidosCompromissos.LinhaPedidos)
        Return Pedidos
    End Function

    ''' <summary>
    ''' The request ids already saved in D_IntegracaoMEGA for the school, in any school year.
    ''' </summary>
    Public Function GetListaIdPedidosIGEFEEJaGravados(IDEscola As Integer) As List(Of String)
        Dim sSQL As String = "SELECT DISTINCT " & D_IntegracaoMEGA.Columns.IdPedido & " FROM " & Tables.D_IntegracaoMEGA &
                             " WHERE (" & D_IntegracaoMEGA.Columns.FK_escola & " = @IDEscola)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola))
        Dim Lista As New List(Of String)
        For Each dr As DataRow In dt.Rows
            Lista.Add(dr.Try(D_IntegracaoMEGA.Columns.IdPedido, ""))
        Next
        Return Lista
    End Function

#End Region

End Class
End Namespace
