' Stands in for the ContasService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.[Shared]
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' The callers' name for GetContasEscola: the school's accounts of the year, keyed by code.
    ''' The flag has no counterpart there and is not used.
    ''' </summary>
    Public Function GetContas(IdEscola As Integer, Flag As Boolean, AnoEconomico As Integer) As Dictionary(Of String, DTOContas)
        Return GetContasEscola(IdEscola, AnoEconomico)
    End Function

    ''' <summary>
    ''' The callers' five-argument form (year first, then school, a type, an account start and a flag): the
    ''' school's accounts of the year, as GetContas above. The type, start and flag are not used; the
    ''' callers look their accounts up in the result.
    ''' </summary>
    Public Function GetContas(AnoEconomico As Integer, IdEscola As Integer, Tipo As Integer, ContaInicial As String, Flag As Boolean) As Dictionary(Of String, DTOContas)
        Return GetContasEscola(IdEscola, AnoEconomico)
    End Function

    ''' <summary>
    ''' CheckContaAtiva against the active accounts of school 1 in the year.
    ''' </summary>
    Public Function ContaPOCAtiva(ContaPOC As String, Ano As Integer) As Boolean
        Dim DcContasAtivas As Dictionary(Of String, String) = GetContasEscola(1, Ano).Where(Function(x) x.Value._ContaAtiva).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Return CheckContaAtiva(ContaPOC, DcContasAtivas, Ano)
    End Function

#Region "Anular"
    Public Sub AnularPacoteLancamentos(ByVal DataAnulacao As Date, ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra))
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos(DataAnulacao, anoEconomico, idEscola, numeroLancamento, utilizador, LLancExtraOrc)
    End Sub

    ''' <summary>
    ''' Cancels the entry package. The routine it hands on to gives back no errors, so the list
    ''' some callers keep is always empty.
    ''' </summary>
    Public Function AnularPacoteLancamentos_V2(ByVal anoEconomico As Integer, idEscola As Integer, ByVal numeroLancamento As Integer, ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing) As List(Of String)
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos_V2(anoEconomico, idEscola, numeroLancamento, utilizador, DataAnulacao, LLancExtraOrc, PBar)
        Return New List(Of String)
    End Function

    Public Sub AnularPacoteLancamentos_Pk(ByVal anoEconomico As Integer, idEscola As Integer, ByVal lstPkLancamento As List(Of Integer), ByVal utilizador As String, DataAnulacao As Date, LLancExtraOrc As List(Of DTOLancamentoContaPOCExtra), Optional ByVal PBar As ProgressReporter = Nothing)
        SaveInGetFromTableLancPocService.AnulLancPoc_AnularPacoteLancamentos_PkLanc(anoEconomico, idEscola, lstPkLancamento, utilizador, DataAnulacao, LLancExtraOrc, PBar)
    End Sub
#End Region

    Public Sub RegistarLancamentosPOC_Generica(anoEconomico As Integer, idEscola As Integer, movimentos As List(Of DTOLancamentoContaPOC), LdtoExtra As List(Of DTOLancamentoContaPOCExtra), utilizador As String)
        SaveInGetFromTableLancPocService.SaveLancPoc_RegistarLancamentosPOC_Generica(anoEconomico, idEscola, movimentos, LdtoExtra, utilizador)
    End Sub

    ''' <summary>
    ''' Saldo credor (créditos menos débitos) da conta POC nos lançamentos do ano de Data até essa data, inclusive.
    ''' </summary>
    Public Function GetSaldoContaPocAte(ContaPOC As String, Data As Date) As Double
        Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Data.Year)
        Dim sSQL As String = "SELECT ISNULL(SUM(" & T._NomeTabelaPCampos & "ValorCredito - " & T._NomeTabelaPCampos & "ValorDebito), 0) AS Saldo FROM " & T._NomeTabela & " "
        sSQL &= "WHERE " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico AND " & T._NomeTabelaPCampos & "ContaPOC = @ContaPOC "
        sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) <= @Data"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", Data.Year), SQL.Parameter("ContaPOC", ContaPOC), SQL.Parameter("Data", Data.Date))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("Saldo")) Then Return 0
        Return UtilService.Arredonda(CDbl(dt.Rows(0)("Saldo")), 2)
    End Function

#Region "Cancel"

    ''' <summary>
    ''' Annuls the postings of origin Origem for the given origin keys, dated DataPOC. The key
    ''' column follows the origin as the postings are written: the cash-sheet origins (FC*) carry
    ''' the cash sheet in FK_FolhaCofre, the material guide origins the guide in FK_GuiaMaterial.
    ''' </summary>
    Public Sub CancelLancamentoPOC(Lpks As List(Of Integer), Origem As OrigemLancamento, UtilizadorLOG As String, DataPOC As Date)
        Dim Coluna As String
        Select Case Origem.NomeReduzido
            Case OrigemLancamento.FCDEPB.NomeReduzido, OrigemLancamento.FCDEPT.NomeReduzido, OrigemLancamento.FCLEVC.NomeReduzido, OrigemLancamento.FCLEVT.NomeReduzido,
                 OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCRECCOL5.NomeReduzido, OrigemLancamento.FCRECCOL6.NomeReduzido, OrigemLancamento.FCREQPES.NomeReduzido,
                 OrigemLancamento.FCGUIASCOMPREC.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido
                Coluna = "FK_FolhaCofre"
            Case OrigemLancamento.GUIASREPSALDO.NomeReduzido, OrigemLancamento.GUIASMCRAUTPAG.NomeReduzido, OrigemLancamento.GUIASMRPSAUTPAG.NomeReduzido
                Coluna = "FK_GuiaMaterial"
            Case Else
                Throw New ArgumentException("Origem de lançamento sem coluna de origem conhecida: " & Origem.NomeReduzido)
        End Select
        AnularLancamentosPOCPorColuna(Coluna, Lpks, {Origem.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the postings of the given origin codes of the SASE commitment IdEncargoSASE
    ''' (FK_EncargoSASE), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_EncargosSASE(IdEncargoSASE As Integer, DataPOC As Date, LCodigosTipoLancamento As List(Of String), UtilizadorLOG As String)
        AnularLancamentosPOCPorColuna("FK_EncargoSASE", {IdEncargoSASE}.ToList, LCodigosTipoLancamento, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the postings of the given origin codes of the commitment IdEncargo (FK_Encargo),
    ''' dated DataPOC. What the last flag selects is not shown by its callers; it is not read.
    ''' </summary>
    Public Sub CancelLancamentoPOC_Encargos(IdEncargo As Integer, DataPOC As Date, LCodigosTipoLancamento As List(Of String), UtilizadorLOG As String, Flag As Boolean)
        AnularLancamentosPOCPorColuna("FK_Encargo", {IdEncargo}.ToList, LCodigosTipoLancamento, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' Annuls the FCREQMATE postings of the material requisition IdRequisicao
    ''' (FK_ReqFundosMaterial) entered on the given cash sheets (FK_FolhaCofre), dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_ReqMaterial_EntradaFC(IdRequisicao As Integer, LpksFolhaCofre As List(Of Integer), UtilizadorLOG As String, DataPOC As Date)
        AnularLancamentosPOCPorColuna("FK_FolhaCofre", LpksFolhaCofre, {OrigemLancamento.FCREQMATE.NomeReduzido}.ToList, UtilizadorLOG, DataPOC, "FK_ReqFundosMaterial", IdRequisicao)
    End Sub

    ''' <summary>
    ''' As GuiasService.AnulaLancamentosPOCEGuia, for a list of keys and origin codes: in the
    ''' postings table of DataPOC's year, finds the posting packages (NumeroLancamento, year,
    ''' school) whose column Coluna holds one of Lpks, whose origin is one of LCodigos, that are not
    ''' annulments and not yet annulled (and, when ColunaFiltro is given, whose ColunaFiltro equals
    ''' ValorFiltro), and annuls each package with AnularPacoteLancamentos, dated DataPOC.
    ''' </summary>
    Friend Sub AnularLancamentosPOCPorColuna(Coluna As String, Lpks As List(Of Integer), LCodigos As List(Of String), UtilizadorLOG As String, DataPOC As Date, Optional ColunaFiltro As String = "", Optional ValorFiltro As Integer = 0)
        If Lpks Is Nothing OrElse LCodigos Is Nothing Then Exit Sub
        Dim LKeys As List(Of Integer) = Lpks.Where(Function(x) x <> 0).Distinct.ToList
        If LKeys.Count = 0 OrElse LCodigos.Count = 0 Then Exit Sub

        Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)
        Dim P As String = T._NomeTabelaPCampos
        Dim Parametros As New List(Of System.Data.SqlClient.SqlParameter)

        Dim strCmd As String = "SELECT " & P & "NumeroLancamento, " & P & "AnoEconomico, " & P & "FK_Escola FROM " & T._NomeTabela & " "
        strCmd &= "WHERE " & P & Coluna & " IN " & UtilService.BuildINParametros(LKeys, "Key", Parametros) & " "
        strCmd &= "AND " & P & "CodigoTipoLancamento IN " & UtilService.BuildINParametros(LCodigos, "Codigo", Parametros) & " "
        If ColunaFiltro <> "" Then
            strCmd &= "AND " & P & ColunaFiltro & " = @ValorFiltro "
            Parametros.Add(SQL.Parameter("ValorFiltro", ValorFiltro))
        End If
        strCmd &= "AND " & P & "AnulacaoDePK_LancamentoPOC IS NULL "
        strCmd &= "AND " & UtilsSNCService.GetQuerySemAnulacoesLancPoc(DataPOC.Year, "") & " "
        strCmd &= "GROUP BY " & P & "NumeroLancamento, " & P & "AnoEconomico, " & P & "FK_Escola"

        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strCmd, Parametros.ToArray)

        For Each dr As DataRow In dt.Rows
            Dim NumeroLancamento As Integer = dr.Try("NumeroLancamento", 0)
            Dim AnoEconomico As Integer = dr.Try("AnoEconomico", 0)
            If NumeroLancamento = 0 OrElse AnoEconomico = 0 Then Continue For
            AnularPacoteLancamentos(DataPOC, AnoEconomico, dr.Try("FK_Escola", 0), NumeroLancamento, UtilizadorLOG, Nothing)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' One account of the school's whole chart of the year (not only the accounts GetContasEscola
    ''' loads), or Nothing when the code is not in the chart. The flag is not used.
    ''' </summary>
    Public Function CarregaContaNoPlano(IdEscola As Integer, AnoEconomico As Integer, Codigo As String, Flag As Boolean) As DTOContas
        Dim Lista As List(Of DTOContas) = LerContasDoPlano(IdEscola, AnoEconomico, "(" & D_ContasPOC.Columns.CodigoConta & " = @Codigo)", {SQL.Parameter("Codigo", Codigo)}.ToList)
        If Lista.Count = 0 Then Return Nothing
        Return Lista(0)
    End Function

    ''' <summary>
    ''' The accounts of the school's whole chart of the year whose code starts with one of the given
    ''' class digits, ordered by code. The flags are not used.
    ''' </summary>
    Public Function CarregaContasNoPlano(IdEscola As Integer, AnoEconomico As Integer, Classes As List(Of String), Flag1 As Boolean, Flag2 As Boolean, Flag3 As Boolean) As List(Of DTOContas)
        If Classes Is Nothing OrElse Classes.Count = 0 Then Return New List(Of DTOContas)
        Dim Parametros As New List(Of SqlClient.SqlParameter)
        Return LerContasDoPlano(IdEscola, AnoEconomico, "(LEFT(" & D_ContasPOC.Columns.CodigoConta & ", 1) IN " & UtilService.BuildINParametros(Classes, "Classe", Parametros) & ")", Parametros)
    End Function

    ''' <summary>
    ''' Reads the non-deleted accounts of the chart from the same source and columns as
    ''' GetContasEscola, without its filter on school-changed accounts.
    ''' </summary>
    Private Function LerContasDoPlano(IdEscola As Integer, AnoEconomico As Integer, Filtro As String, Parametros As List(Of SqlClient.SqlParameter)) As List(Of DTOContas)
        Dim Campos As New List(Of String)({D_ContasPOC.Columns.PK_ContaPOC, D_ContasPOC.Columns.CodigoConta, D_ContasPOC.Columns.Descricao, D_ContasPOC.Columns.Ativa,
                                            D_ContasPOC.Columns.Deleted, D_ContasPOC.Columns.Classificacao, D_ContasPOC.Columns.ClassificacaoAA})
        If AnoEconomico >= 2017 Then Campos.Add(D_ContasPOC.Columns.VidaUtilInventario)
        If AnoEconomico >= 2018 Then
            Campos.AddRange({D_ContasPOC.Columns.TipoContaReceitaDespesa, D_ContasPOC.Columns.BLC_DR1, D_ContasPOC.Columns.BLC_DR2, D_ContasPOC.Columns.SinalNegativo, D_ContasPOC.Columns.ContaIGEFEOficial})
        End If

        Dim Query As String = "SELECT " & String.Join(",", Campos) & " "
        If AnoEconomico <= 2016 Then
            Query &= "FROM D_ContasPOC_Antiga_V4 WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) "
        Else
            Query &= "FROM " & Tables.D_ContasPOC & " WHERE (" & D_ContasPOC.Columns.FK_Escola & " = @idEscola) AND (" & D_ContasPOC.Columns.Deleted & " = 0) AND (" & D_ContasPOC.Columns.AnoCivil & " = @Ano) "
        End If
        Query &= "AND " & Filtro & " ORDER BY " & D_ContasPOC.Columns.CodigoConta

        Dim Todos As New List(Of SqlClient.SqlParameter)(Parametros)
        Todos.Add(SQL.Parameter("idEscola", IdEscola))
        If AnoEconomico > 2016 Then Todos.Add(SQL.Parameter("Ano", AnoEconomico))
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, Query, Todos.ToArray())

        Dim Lista As New List(Of DTOContas)
        For Each Row As DataRow In dt.Rows
            Dim Descricao As String = DataRows.Try(Row, "Descricao", "")
            Dim VidaUtilInventario As Double = 0
            Dim TipoContaReceitaDespesa As String = ""
            Dim BLC_DR1 As String = ""
            Dim BLC_DR2 As String = ""
            Dim SinalNegativo As Boolean = False
            Dim ContaIGEFEOficial As String = ""
            If AnoEconomico >= 2017 Then VidaUtilInventario = DataRows.Try(Row, D_ContasPOC.Columns.VidaUtilInventario, 0.0R)
            If AnoEconomico >= 2018 Then
                TipoContaReceitaDespesa = DataRows.Try(Row, "TipoContaReceitaDespesa", "")
                BLC_DR1 = DataRows.Try(Row, "BLC_DR1", "")
                BLC_DR2 = DataRows.Try(Row, "BLC_DR2", "")
                SinalNegativo = DataRows.Try(Row, "SinalNegativo", False)
                ContaIGEFEOficial = DataRows.Try(Row, D_ContasPOC.Columns.ContaIGEFEOficial, "")
            End If
            Lista.Add(New DTOContas(DataRows.Try(Row, "PK_ContaPOC", 0), DataRows.Try(Row, "CodigoConta", ""), Descricao,
                                    DataRows.Try(Row, "Ativa", False), DataRows.Try(Row, "Deleted", False),
                                    DataRows.Try(Row, "Classificacao", ""), DataRows.Try(Row, "ClassificacaoAA", ""),
                                    TryGetFonteFinancDaConta(Descricao), TryGetAtividadeDaConta(Descricao),
                                    VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo, ContaIGEFEOficial, False))
        Next
        Return Lista
    End Function

#Region "Compromissos"

    ''' <summary>
    ''' The entries of a commitment, as SNCCompromissoService builds them (the same arguments).
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos(AnoEconomico As Integer, IdEscola As Integer, FKEncargo As Integer, FK_Folio As Integer, FKClasseificacaoEconomica As Integer,
                                                 DescricaoClassificacaoEconomica As String, DataMovimento As Date, FKFornecedor As Integer, FK_UnidadeOrganica_FornecVendas As Integer,
                                                 FK_Evento_FornecVendas As Integer, LEncProdutos As List(Of DTOEncargoProduto), ValorTotal As Double, MovDescricao As String,
                                                 TotalValMovimento As Double, ParecerLancContab As String) As List(Of DTOLancamentoContaPOC)
        Return New SNCCompromissoService().CreateLancamentoPOC_Encargos(AnoEconomico, IdEscola, FKEncargo, FK_Folio, FKClasseificacaoEconomica, DescricaoClassificacaoEconomica, DataMovimento, FKFornecedor,
                                                                       FK_UnidadeOrganica_FornecVendas, FK_Evento_FornecVendas, LEncProdutos, ValorTotal, MovDescricao, TotalValMovimento, ParecerLancContab)
    End Function

    ''' <summary>
    ''' The entries of a SASE commitment, as SNCCompromissoService builds them; the account names
    ''' are taken from DcContas where the chart holds the account.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_SASE(AnoEconomico As Integer, IdEscola As Integer, FKEncargoSASE As Integer, ClEconomica As String, DataMovimento As Date, FF As String, Atividade As String,
                                                      MovDescricao As String, ValorTotal As Double, FKSetor As Integer, NIFFornecedor As String, DcContas As Dictionary(Of String, String), FKClEconomica As Integer, Conta3_4_6 As String) As List(Of DTOLancamentoContaPOC)
        Dim L As List(Of DTOLancamentoContaPOC) = New SNCCompromissoService().CreateLancamentoPOC_Encargos_SASE(AnoEconomico, IdEscola, FKEncargoSASE, ClEconomica, DataMovimento, FF, Atividade, MovDescricao, ValorTotal, FKSetor, NIFFornecedor, FKClEconomica, Conta3_4_6)
        If DcContas IsNot Nothing Then
            For Each Lanc In L.Where(Function(x) DcContas.ContainsKey(x._ContaPOC))
                Lanc._DescricaoContaPOC = DcContas(Lanc._ContaPOC)
            Next
        End If
        Return L
    End Function

    ''' <summary>
    ''' The entries of an extra-budget commitment (RDF, no budget accounts): the other debtors and
    ''' creditors account (the 278911/2789111 of SNCLiquidacaoService), or the supplier advances
    ''' account 228 when the rubric is a supplier advance, is debited and the supplier (FKFornecedor:
    ''' supplier, staff or student key) credited. The client and extra-budget number are not part
    ''' of the entries.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_ExtraOrcamental(AnoEconomico As Integer, IdEscola As Integer, FKEncargo As Integer, DataMovimento As Date, FKFornecedor As Integer, ValorTotal As Double,
                                                                 MovDescricao As String, FKCliente As Integer, NumExtraOrcamental As Integer, FornecedorAdiantamento As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim NIF As String = New ContasSNCService().GetNIFdoFornecedordoEncargo(FKFornecedor, FKFornecedor, FKFornecedor)
        Return LancamentosExtraOrcamentais(AnoEconomico, DataMovimento, MovDescricao, NIF, ValorTotal, FornecedorAdiantamento, FKEncargo, 0)
    End Function

    ''' <summary>
    ''' CreateLancamentoPOC_Encargos_ExtraOrcamental for a SASE commitment (FK_EncargoSASE), its
    ''' supplier read from the SASE suppliers.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_ExtraOrcamentalSASE(AnoEconomico As Integer, IdEscola As Integer, FKEncargoSASE As Integer, DataMovimento As Date, FKFornecedor As Integer, ValorTotal As Double,
                                                                     MovDescricao As String) As List(Of DTOLancamentoContaPOC)
        Dim Forn = New InovarServices.SASE.FornecedoresService().GetDadosFornecedor(FKFornecedor)
        Return LancamentosExtraOrcamentais(AnoEconomico, DataMovimento, MovDescricao, If(Forn Is Nothing, "", Forn.NIF_Fornecedor), ValorTotal, False, 0, FKEncargoSASE)
    End Function

    Private Function LancamentosExtraOrcamentais(Ano As Integer, Data As Date, Descricao As String, NIF As String, Valor As Double, FornecedorAdiantamento As Boolean, FKEncargo As Integer, FKEncargoSASE As Integer) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim ContaDevedora As String = If(FornecedorAdiantamento, "228", If(Ano >= 2019, "2789111", "278911"))
        L.Add(SNCCompromissoService.NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, ContaDevedora, Valor, 0, FKEncargo, FKEncargoSASE, 0, 0))
        Dim LForn As DTOLancamentoContaPOC = SNCCompromissoService.NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, SNCCompromissoService.ContaFornecedor(Ano, NIF, FKEncargoSASE <> 0), 0, Valor, FKEncargo, FKEncargoSASE, 0, 0)
        LForn._DescricaoContaPOC = Descricao
        L.Add(LForn)
        SNCCompromissoService.TrocaSinais(L)
        Return L
    End Function

    ''' <summary>
    ''' The payment authorisation entries (RDFAUT) of a commitment: the supplier is debited and the
    ''' creditors for budget execution (25211 and the classification's official 252 account, the
    ''' account the cash-sheet payment debits in MapeadorLancamentosPoc) credited.
    ''' </summary>
    Public Function CreateLancamentoPOC_AutorizacaoPagamento(AnoEconomico As Integer, IdEscola As Integer, FKEncargo As Integer, DataMovimento As Date, NumeroRDF As Integer, FKFornecedor As Integer, FKPessoal As Integer,
                                                             FKAluno As Integer, NomeFornecedor As String, FK_Folio As Integer, FKClassificacaoEconomica As Integer, ClassificacaoEconomica As String,
                                                             LProdutos As List(Of DTOEncargoProduto), ValorTotal As Double) As List(Of DTOLancamentoContaPOC)
        Dim Folio As DTOFolio = New FolioService().GetDadosFolio(FK_Folio)
        Dim FF As String = If(Folio Is Nothing, "", Folio.Descricao_FonteFinanciamento)
        Dim Ativ As String = If(Folio Is Nothing, "", Folio.Descricao_Atividade)
        Dim NIF As String = New ContasSNCService().GetNIFdoFornecedordoEncargo(FKFornecedor, FKPessoal, FKAluno)
        Return LancamentosAutorizacao(AnoEconomico, DataMovimento, "RDF Nº " & NumeroRDF & " - " & NomeFornecedor, FKClassificacaoEconomica, ClassificacaoEconomica, FF, Ativ, NIF, ValorTotal, FKEncargo, 0, Nothing)
    End Function

    ''' <summary>
    ''' CreateLancamentoPOC_AutorizacaoPagamento for a SASE commitment (FK_EncargoSASE); the account
    ''' names are taken from DcContas where given.
    ''' </summary>
    Public Function CreateLancamentoPOC_AutorizacaoPagamentoSASE(AnoEconomico As Integer, IdEscola As Integer, FKEncargoSASE As Integer, FKSetor As Integer, DataMovimento As Date, NumeroRDF As Integer,
                                                                 FKFornecedor As Integer, NomeFornecedor As String, ClEconomica As String, FF As String, Atividade As String, NIFFornecedor As String,
                                                                 ValorTotal As Double, FKClEconomica As Integer, DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
        Return LancamentosAutorizacao(AnoEconomico, DataMovimento, "RDF Nº " & NumeroRDF & " - " & NomeFornecedor, FKClEconomica, ClEconomica, FF, Atividade, NIFFornecedor, ValorTotal, 0, FKEncargoSASE, DcContas)
    End Function

    Private Function LancamentosAutorizacao(Ano As Integer, Data As Date, Descricao As String, FKClassif As Integer, Classif As String, FF As String, Ativ As String, NIF As String, Valor As Double,
                                            FKEncargo As Integer, FKEncargoSASE As Integer, DcContas As Dictionary(Of String, String)) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim c As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(Ano, FKClassif, Classif, FF, Ativ, New List(Of String) From {"252"})
        If c Is Nothing OrElse String.IsNullOrEmpty(c._CodigoConta) Then Return L
        Dim Conta252 As String = MapeadorPOC_Oficial.BuildContaPoc("25211.", MapeadorPOC_Oficial.BuildContaPoc(Ano, c, If(FF, "")), Ano, 6)
        L.Add(SNCCompromissoService.NovaLinha(Ano, Data, OrigemLancamento.RDFAUT, Descricao, SNCCompromissoService.ContaFornecedor(Ano, NIF, FKEncargoSASE <> 0), Valor, 0, FKEncargo, FKEncargoSASE, 0, 0))
        L.Add(SNCCompromissoService.NovaLinha(Ano, Data, OrigemLancamento.RDFAUT, Descricao, Conta252, 0, Valor, FKEncargo, FKEncargoSASE, 0, 0))
        If DcContas IsNot Nothing Then
            For Each Lanc In L.Where(Function(x) DcContas.ContainsKey(x._ContaPOC))
                Lanc._DescricaoContaPOC = DcContas(Lanc._ContaPOC)
            Next
        End If
        SNCCompromissoService.TrocaSinais(L)
        Return L
    End Function

#End Region

#Region "Guias"

    ''' <summary>
    ''' The entries of a material guide (FK_GuiaMaterial) of the origin code, grouped by entry
    ''' number (one list per entry), in the postings table of the year; as the other
    ''' GetLancamentoContaPOC_* reads.
    ''' </summary>
    Public Function GetLancamentosPOC_Consultar_GuiasMaterial(IdEscola As Integer, AnoEconomico As Integer, FKGuiaMaterial As Integer, CodigoTipoLancamento As String) As List(Of List(Of DTOLancamentoContaPOC))
        Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim P As String = T._NomeTabelaPCampos
        Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
        sSQL &= "WHERE " & P & "FK_Escola = @IdEscola AND " & P & "AnoEconomico = @Ano AND " & P & "FK_GuiaMaterial = @FKGuia AND " & P & "CodigoTipoLancamento = @Codigo "
        sSQL &= "ORDER BY " & P & "NumeroLancamento, " & P & "PK_LancamentoPOC"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("FKGuia", FKGuiaMaterial), SQL.Parameter("Codigo", CodigoTipoLancamento))
        Dim Nomes As Dictionary(Of String, String) = GetContas(1, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Dim L As New List(Of DTOLancamentoContaPOC)
        For Each r As DataRow In dt.Rows
            L.Add(BuildDTOLancamentoPOC(Nomes, r))
        Next
        Return L.GroupBy(Function(x) x._NumeroLancamento).Select(Function(g) g.ToList).ToList
    End Function

    ''' <summary>
    ''' The registration entries (GUIASREPSALDO) of a balance-return guide: per non-zero balance
    ''' line, the retained results (59) are debited and the liability to the State for the funding
    ''' source credited (the 2683x accounts of MapeadorLancamentosPoc.ParaEntradaRequisicaoMaterial_GuiasRepSaldos,
    ''' capital for rubrics 11). Funding sources without such an account are left out.
    ''' </summary>
    Public Function CreateLancamentoPOC_GuiasReposicaoSaldo_V2(IdEscola As Integer, NumFF As String, FKGuia As Integer, NumGuia As String, LSaldos As List(Of DTOGuiaDescSaldos), DataLancamento As Date) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim Ano As Integer = DataLancamento.Year
        Dim Origem As OrigemLancamento = OrigemLancamento.GUIASREPSALDO
        For Each sld As DTOGuiaDescSaldos In LSaldos.Where(Function(x) x.Saldo <> 0)
            Dim ff As String = If(String.IsNullOrEmpty(sld.Num_FF), NumFF, sld.Num_FF)
            Dim Digito As String = ""
            Select Case ff
                Case FFService.GetFF_111(Ano, ""), "153"
                    Digito = "1"
                Case FFService.GetFF_119(Ano, "")
                    Digito = "7"
                Case FFService.GetFF_121(Ano, ""), FFService.GetFF_113(Ano, ""), FFService.GetFF_121(Ano, "019")
                    Digito = "6"
                Case FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019")
                    Digito = "2"
                Case FFService.GetFF_129(Ano, ""), FFService.GetFF_129(Ano, "019")
                    Digito = "5"
                Case "242", "242019", FFService.GetFF_243(Ano, ""), FFService.GetFF_243(Ano, "019")
                    Digito = "3"
            End Select
            If Digito = "" Then Continue For
            Dim ContaPassivo As String = "2683" & If(sld.Rubrica.StartsWith("11"), "2", "1") & Digito
            Dim Descricao As String = "Guia Rep. Saldos Nº " & NumGuia & " - " & sld.Rubrica
            L.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, FKGuia, Origem, "59", sld.Saldo, DataLancamento, Descricao))
            L.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, FKGuia, Origem, ContaPassivo, sld.Saldo, DataLancamento, Descricao))
        Next
        SNCCompromissoService.TrocaSinais(L)
        Return L
    End Function

#End Region

End Class
End Namespace
