' Repairs chart-of-accounts records and entry accounts in the accounting database for years from
' 2018 on. Supplier account codes of 13 characters (a four-digit prefix 2212, 2211 or 2711
' followed by a nine-character NIF) are matched to supplier names through a dictionary keyed by
' NIF. Two methods build that dictionary in the same way: one uses it to fill empty descriptions
' in D_ContasPOC, the other to create accounts through CriarContaFornecedor. CorrigeContasSNC_V2
' reads an embedded list of old;new account pairs and passes each pair to four helpers, which
' rewrite the account in opening balances, depreciation, write-off and acquisition rows.
' CorrigeContas2212_SemFornecedor resolves placeholder 2212.# entries through the supplier of each
' entry's charge, then creates the matching supplier account.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Text
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions.StringExt
Imports SubSonic
Imports ContabilidadeDAL.Utils

Namespace DAL
Partial Public Class AuxiliosContasService

    ''' <summary>
    ''' Corrige a descrição das contas dos fornecedores nas movimentos de 2018 <para>Os Saldos iniciais da SNC 2018 estão assim mas também há em 2016,em 2017 no saldo final 
    ''' da SNC,só descrição do nome do fornecedor e não do plano de contas y por processo BD isto para 2018,2019,2020</para>
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="TemASE"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub CorrigeDescricaoContasFornecedoresCompromissos2018(IdEscola As Integer, TemASE As Boolean, UtilizadorLOG As String)
        ' Selects the 2018 supplier accounts that still lack a description: the code starts with
        ' 2212, 2211 or 2711 and is 13 long, and ISNULL(...,'')='' treats NULL and empty
        ' descriptions the same way. There is no FK_Escola condition, while the names used for
        ' matching come from the suppliers of IdEscola.
        Dim query As String = "SELECT " + D_ContasPOC.Columns.PK_ContaPOC + "," + D_ContasPOC.Columns.CodigoConta + " "
        query += "FROM " + Tables.D_ContasPOC + " "
        query += "WHERE " + D_ContasPOC.Columns.AnoCivil + "=2018 "
        query += "AND LEFT(" + D_ContasPOC.Columns.CodigoConta + ",4) in('2212','2211','2711') "
        query += "AND LEN(" + D_ContasPOC.Columns.CodigoConta + ")=13 "
        query += "AND ISNULL(" + D_ContasPOC.Columns.Descricao + ",'')=''"
        ' The year and prefixes are written into the SQL text as literals, so no parameters are
        ' passed.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)
        ' Returning here when nothing needs fixing also skips loading the supplier list.
        If (dt.Rows.Count = 0) Then Exit Sub

        Dim daoFornecedores As New ContasService
        Dim listaFornecedores As List(Of DTOFornecedor) = daoFornecedores.GetFornecedoresParaDescricaoContas(IdEscola, TemASE)
        If listaFornecedores.Count = 0 Then Exit Sub

        Dim daoUtils As New UtilService
        ' Maps NIF to supplier name. Only NIFs of exactly nine characters are kept, because those
        ' are the only ones that can equal Right(code, 9). When two suppliers share a NIF, the
        ' first one in the list wins.
        Dim dic As New Dictionary(Of String, String)
        For Each item As DTOFornecedor In listaFornecedores
            If (String.IsNullOrEmpty(item.NIF_Fornecedor)) Then
                Continue For
            ElseIf item.NIF_Fornecedor.Length <> 9 Then
                Continue For
            Else
                If (Not dic.ContainsKey(item.NIF_Fornecedor)) Then
                    dic.Add(item.NIF_Fornecedor, item.Nome_Fornecedor)
                End If
            End If
        Next
        For Each dr As DataRow In dt.Rows
            ' A missing value falls back to 0 or "". An empty code then fails the length check
            ' below.
            Dim pkConta As Integer = dr.Try(D_ContasPOC.Columns.PK_ContaPOC, 0)
            Dim codigoConta As String = dr.Try(D_ContasPOC.Columns.CodigoConta, "")
            ' SQL Server's LEN ignores trailing spaces, so a code padded with spaces can pass the
            ' query filter but still fail this check on the real string length.
            If codigoConta.Length <> 13 Then Continue For
            ' For example, "2212123456789" gives the NIF "123456789", and the first four
            ' characters are the account prefix.
            Dim nif As String = Right(codigoConta, 9)
            If Not dic.ContainsKey(nif) Then Continue For
            Dim nomeForn As String = dic(nif)
            ' In VB, comparing Nothing with "" yields True, so a null name is also skipped and the
            ' account stays without a description.
            If nomeForn = "" Then Continue For
            ' Each matched account gets its own UPDATE by primary key, with the name and user
            ' passed as parameters.
            Dim strQ As String = "UPDATE " + Tables.D_ContasPOC + " SET " + D_ContasPOC.Columns.Descricao + " = @Nome, "
            strQ += D_ContasPOC.Columns.ModifiedOn + " = GETDATE(), " + D_ContasPOC.Columns.ModifiedBy + " = @UtilizadorLOG "
            strQ += "WHERE " + D_ContasPOC.Columns.PK_ContaPOC + " = @Pk "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ, SQL.Parameter("Nome", nomeForn), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("Pk", pkConta))
            Dim strDesc As String = "Alterou conta sem descrição do Pk: {0} para a descrição: {1}".FormatWith(pkConta, nomeForn)
            ' One log entry is written per updated account, always recorded under year 2018.
            daoUtils.SaveRegistoLOG(2018, "CORRE. DESCR. CONTA SNC FORNC.", strDesc, Nothing, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Corrige contas do SNC: saldos iniciais, amortizações, abates e aquisição de bens
    ''' </summary>
    ''' <param name="Ano"></param>
    ''' <param name="IdEscola"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub CorrigeContasSNC_V2(Ano As Integer, IdEscola As Integer, UtilizadorLOG As String)
        ' Years before 2018 are left untouched.
        If Ano < 2018 Then Exit Sub
        Dim txtfile As String = EmbededResourceLoader.LoadEmbeddedText("Contas_alterar.csv", System.Text.Encoding.Default)
        ' Lines are split on the CR LF pair. Blank lines and lines with an empty old or new code
        ' are skipped below.
        Dim Lines As String() = Split(txtfile, vbNewLine)
        Dim daoAnoEco As New AnoEconomicoConfService
        ' pkAno can be 0 when the school has no economic year for Ano. Only the opening-balance
        ' helper depends on it and exits in that case; the other three helpers still run.
        Dim pkAno As Integer = daoAnoEco.GetPKAnoEconomico(IdEscola, Ano)
        For x As Integer = 0 To UBound(Lines)
            If Trim(Lines(x)) = "" Then Continue For
            ' Each non-blank line must contain at least one ';'. Field 0 is the account to
            ' replace, field 1 is the new account, and any further fields are ignored.
            Dim conta As String() = Split(Lines(x), ";")
            Dim ContaASubstituir As String = conta(0).Trim
            If ContaASubstituir = "" Then Continue For
            Dim ContaNova As String = conta(1).Trim
            If ContaNova = "" Then Continue For
            ' Opening balances are fixed first, then the asset tables. Each helper checks the
            ' account prefix itself and does nothing when the pair does not concern its table.
            CorrigeContasSaldosIniciais(IdEscola, Ano, ContaASubstituir, ContaNova, pkAno, UtilizadorLOG)
            CorrigeContasSNCAmortizacoes(ContaASubstituir, ContaNova, Ano, IdEscola, UtilizadorLOG)
            CorrigeContasSNCAbatesBens(ContaASubstituir, ContaNova, Ano, IdEscola, UtilizadorLOG)
            CorrigeContasSNCAquisicaoBens(ContaASubstituir, ContaNova, Ano, IdEscola, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' SALDOS INICIAIS DO SNC(2018 e 2019)
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="ContaASubstituir"></param>
    ''' <param name="ContaNova"></param>
    ''' <param name="PkAnoEconomico"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Private Sub CorrigeContasSaldosIniciais(IdEscola As Integer, AnoEconomico As Integer, ContaASubstituir As String,
                                            ContaNova As String, PkAnoEconomico As Integer, UtilizadorLOG As String)
        ' Both statements filter by FK_AnoEconomico, so without an economic year there is nothing
        ' to target.
        If PkAnoEconomico = 0 Then Exit Sub
        ' The first pass replaces rows whose ContaPOC equals the old account exactly.
        Dim q As String = "UPDATE M_ContaPOCSaldoFinal SET ContaPOC=@ContaNova,ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
        q += "WHERE FK_AnoEconomico=@PkAnoEconomico AND ContaPOC=@ContaASubstituir "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q,
              SQL.Parameter("ContaNova", ContaNova),
              SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
              SQL.Parameter("PkAnoEconomico", PkAnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        ' The second pass handles codes that continue after a '#'. For example, with old "4311"
        ' and new "4321", "4311#05" matches "4311#%" and REPLACE turns it into "4321#05".
        ' Appending '#' to both values keeps codes like "43110" from matching. Rows changed by the
        ' first pass no longer match.
        q = "UPDATE M_ContaPOCSaldoFinal SET ContaPOC=REPLACE(ContaPOC,@ContaASubstituir,@ContaNova),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
        q += "WHERE FK_AnoEconomico=@PkAnoEconomico AND ContaPOC LIKE @ContaASubstituirLike "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, q, SQL.Parameter("ContaASubstituir", ContaASubstituir + "#"),
              SQL.Parameter("ContaNova", ContaNova + "#"),
              SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
              SQL.Parameter("PkAnoEconomico", PkAnoEconomico), SQL.Parameter("ContaASubstituirLike", ContaASubstituir + "#%"))

    End Sub

    ''' <summary>
    ''' Rewrites depreciation value rows of the given year. Class 6 accounts are held in CustoAmort
    ''' and class 4 accounts in ContaSNC. The two prefixes exclude each other, so at most one UPDATE
    ''' runs. The year is matched through the join to D_POCEAmortizacoes.
    ''' </summary>
    Private Sub CorrigeContasSNCAmortizacoes(ContaASubstituir As String, ContaNova As String, AnoEconomico As Integer, IdEscola As Integer,
                                              UtilizadorLOG As String)
        If Left(ContaASubstituir, 1) = "6" Then
            Dim queryResp As String = "UPDATE D_POCEAmortizacoesValores SET CustoAmort=@ContaNova,D_POCEAmortizacoesValores.ModifiedOn=GETDATE(),D_POCEAmortizacoesValores.ModifiedBy=@UtilizadorLOG "
            queryResp += "FROM D_POCEAmortizacoes "
            queryResp += "INNER JOIN D_POCEAmortizacoesValores ON FK_POCEAmortizacoes=PK_POCEAmortizacoes "
            queryResp += "WHERE Ano=@AnoEconomico AND CustoAmort=@ContaASubstituir "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, queryResp,
                  SQL.Parameter("ContaNova", ContaNova),
                  SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        End If
        If Left(ContaASubstituir, 1) = "4" Then
            Dim queryResp As String = "UPDATE D_POCEAmortizacoesValores SET ContaSNC=@ContaNova,D_POCEAmortizacoesValores.ModifiedOn=GETDATE(),D_POCEAmortizacoesValores.ModifiedBy=@UtilizadorLOG "
            queryResp += "FROM D_POCEAmortizacoes "
            queryResp += "INNER JOIN D_POCEAmortizacoesValores ON FK_POCEAmortizacoes=PK_POCEAmortizacoes "
            queryResp += "WHERE Ano=@AnoEconomico AND ContaSNC=@ContaASubstituir "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, queryResp,
                  SQL.Parameter("ContaNova", ContaNova), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        End If
    End Sub

    ''' <summary>
    ''' Rewrites write-off value rows of the given year, choosing the column by prefix: 6 goes to
    ''' Classe6, 438 to ContaAmort, and any other 4 to ContaSNC. The 438 test must stay before the
    ''' generic 4 test. For example, "4381" updates ContaAmort only, while "4321" updates ContaSNC.
    ''' </summary>
    Private Sub CorrigeContasSNCAbatesBens(ContaASubstituir As String, ContaNova As String, AnoEconomico As Integer, IdEscola As Integer,
                                              UtilizadorLOG As String)
        If Left(ContaASubstituir, 1) = "6" Then
            Dim strUpd As String = "UPDATE D_POCEAbateBensValores SET Classe6=@ContaNova,D_POCEAbateBensValores.ModifiedOn=GETDATE(),D_POCEAbateBensValores.ModifiedBy=@UtilizadorLOG "
            strUpd += "FROM D_POCEAbateBens "
            strUpd += "INNER JOIN D_POCEAbateBensValores ON Fk_AbateBens=PK_POCEAbateBens "
            strUpd += "WHERE Ano=@AnoEconomico AND Classe6=@ContaASubstituir "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpd,
                  SQL.Parameter("ContaNova", ContaNova),
                  SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        ElseIf Left(ContaASubstituir, 3) = "438" Then
            Dim strUpd As String = "UPDATE D_POCEAbateBensValores SET ContaAmort=@ContaNova,D_POCEAbateBensValores.ModifiedOn=GETDATE(),D_POCEAbateBensValores.ModifiedBy=@UtilizadorLOG "
            strUpd += "FROM D_POCEAbateBens "
            strUpd += "INNER JOIN D_POCEAbateBensValores ON Fk_AbateBens=PK_POCEAbateBens "
            strUpd += "WHERE Ano=@AnoEconomico AND ContaAmort=@ContaASubstituir "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpd,
                  SQL.Parameter("ContaNova", ContaNova),
                  SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        ElseIf Left(ContaASubstituir, 1) = "4" Then
            Dim strUpd As String = "UPDATE D_POCEAbateBensValores SET ContaSNC=@ContaNova,D_POCEAbateBensValores.ModifiedOn=GETDATE(),D_POCEAbateBensValores.ModifiedBy=@UtilizadorLOG "
            strUpd += "FROM D_POCEAbateBens "
            strUpd += "INNER JOIN D_POCEAbateBensValores ON Fk_AbateBens=PK_POCEAbateBens "
            strUpd += "WHERE Ano=@AnoEconomico AND ContaSNC=@ContaASubstituir "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpd,
                  SQL.Parameter("ContaNova", ContaNova), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
        End If
    End Sub

    ''' <summary>
    ''' AQUISIC. DE BENS E FATURAS
    ''' </summary>
    ''' <param name="ContaASubstituir"></param>
    ''' <param name="ContaNova"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="IdEscola"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub CorrigeContasSNCAquisicaoBens(ContaASubstituir As String, ContaNova As String, AnoEconomico As Integer, IdEscola As Integer,
                                             UtilizadorLOG As String)
        ' Only accounts starting with 43 or 44 appear in acquisition rows; every other pair exits
        ' without a query.
        If Left(ContaASubstituir, 2).IsIn(New String() {"43", "44"}) = False Then Exit Sub
        ' Only ContaSNC is replaced, for value rows whose acquisition header belongs to
        ' AnoEconomico.
        Dim strQ As String = "UPDATE D_POCEAquisicaoBensValores SET ContaSNC=@ContaNova,D_POCEAquisicaoBensValores.ModifiedOn=GETDATE(),D_POCEAquisicaoBensValores.ModifiedBy=@UtilizadorLOG "
        strQ += "FROM D_POCEAquisicaoBens "
        strQ += "INNER JOIN D_POCEAquisicaoBensValores ON Fk_AquisicaoBens=PK_POCEAquisicaoBens "
        strQ += "WHERE Ano=@AnoEconomico AND ContaSNC=@ContaASubstituir "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQ,
              SQL.Parameter("ContaNova", ContaNova), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
              SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaASubstituir", ContaASubstituir))
    End Sub

    ''' <summary>
    ''' Cria contas de compromissos (nome do fornecedor) do SNC nos lançamentos da contabilidade para evitar erros
    ''' no balancte e balanço orçamental e na conta de gerência
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="TemASE"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub CriaContasFornecedorPlano(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean, UtilizadorLOG As String)
        ' The entries table is chosen by year, and supplier accounts are only created from 2018
        ' on.
        If AnoEconomico < 2018 Then Exit Sub
        Dim tabMPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Dots are removed before cutting to 13 characters, so "2212.123456789#01" yields
        ' "2212123456789". DISTINCT makes each account appear once, however many entries use it.
        Dim query As String = "SELECT DISTINCT LEFT(REPLACE(ContaPOC,'.',''),13) AS Conta "
        query += "FROM " + tabMPoc._NomeTabela + " "
        query += "WHERE AnoEconomico=@AnoEconomico AND FK_Escola=@IdEscola "
        ' The prefix test also runs on the dot-free code, so dotted and undotted entries are both
        ' matched.
        query += "AND LEFT(REPLACE(ContaPOC,'.',''),4) IN ('2711','2212','2211') "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query,
                                    SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
        ' No supplier entries means the supplier list is never loaded.
        If dt.Rows.Count = 0 Then Exit Sub

        Dim daoFornecedores As New ContasService
        Dim listaFornecedores As List(Of DTOFornecedor) = daoFornecedores.GetFornecedoresParaDescricaoContas(IdEscola, TemASE)
        If listaFornecedores.Count = 0 Then Exit Sub

        Dim daoUtils As New UtilService
        ' Built exactly like the dictionary in CorrigeDescricaoContasFornecedoresCompromissos2018:
        ' only nine-character NIFs, first name per NIF.
        Dim dic As New Dictionary(Of String, String)
        For Each item As DTOFornecedor In listaFornecedores
            If (String.IsNullOrEmpty(item.NIF_Fornecedor)) Then
                Continue For
            ElseIf item.NIF_Fornecedor.Length <> 9 Then
                Continue For
            Else
                If (Not dic.ContainsKey(item.NIF_Fornecedor)) Then
                    dic.Add(item.NIF_Fornecedor, item.Nome_Fornecedor)
                End If
            End If
        Next
        For Each dr As DataRow In dt.Rows
            Dim codigoConta As String = dr.Try("Conta", "")
            ' Codes shorter than 13 characters cannot end in a complete NIF and are skipped.
            If codigoConta.Length <> 13 Then Continue For
            Dim nif As String = Right(codigoConta, 9)
            If Not dic.ContainsKey(nif) Then Continue For
            Dim nomeForn As String = dic(nif)
            If nomeForn = "" Then Continue For

            ' Creates the account if the school has none for the year, or reactivates it if it
            ' exists but is inactive.
            CriarContaFornecedor(AnoEconomico, IdEscola, codigoConta, nomeForn, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Corrige contas 2212.# dos lançamentos da contabilidade e cria as contas de fornecedores
    ''' </summary>
    ''' <param name="IdEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="TemASE"></param>
    ''' <param name="UtilizadorLOG"></param>
    ''' <remarks></remarks>
    Public Sub CorrigeContas2212_SemFornecedor(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean, UtilizadorLOG As String)
        If AnoEconomico < 2018 Then Exit Sub
        ' Placeholder entries are tied to charges in FK_EncargoSASE, so schools without TemASE are
        ' skipped.
        If Not TemASE Then Exit Sub
        Dim tabMPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim query As String = "SELECT PK_LancamentoPOC,FK_EncargoSASE "
        query += "FROM " + tabMPoc._NomeTabela + " "
        query += "WHERE AnoEconomico=@AnoEconomico "
        ' Targets RDF entries whose account is still the placeholder '2212.#' and that point to a
        ' charge.
        query += "AND FK_Escola=@IdEscola AND LEFT(contapoc,6)='2212.#' "
        query += "AND CodigoTipoLancamento = 'RDF' AND FK_EncargoSASE>0 "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query,
                                    SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
        If dt.Rows.Count = 0 Then Exit Sub

        ' The charge ids are collected so that every charge is loaded in a single call.
        Dim listEncargosIDs As List(Of Integer) = dt.Distinct("FK_EncargoSASE").ToList
        Dim daoEnc As New InovarServices.SASE.EncargosService
        Dim listaEncargos As List(Of InovarServices.DALDTOsSASE.DTOEncargo) = daoEnc.GetEncargo(IdEscola, listEncargosIDs)
        ' ToDictionary requires unique keys and throws on a repeated PK_Encargo.
        Dim dicEncargos As Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTOEncargo) = listaEncargos.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)

        Dim daoFornecedor As New InovarServices.GLOBAL_.FornecedoresService
        Dim listaFornecedores As List(Of InovarServices.DALDTOs.DTOFornecedor) = daoFornecedor.GetListaFornecedores(IdEscola, False, "")
        ' Every supplier of the school is loaded once and indexed by primary key for the per-entry
        ' lookups below. A repeated PK_Fornecedor would make ToDictionary throw.
        Dim dicFornecedores As Dictionary(Of Integer, InovarServices.DALDTOs.DTOFornecedor) = listaFornecedores.ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

        For Each dr As DataRow In dt.Rows
            Dim pkLancPoc As Integer = dr.Try("PK_LancamentoPOC", 0)
            Dim fkEncargoASE As Integer = dr.Try("FK_EncargoSASE", 0)
            ' An entry whose charge, supplier or nine-character NIF cannot be resolved keeps its
            ' placeholder account.
            If Not dicEncargos.ContainsKey(fkEncargoASE) Then Continue For
            Dim DTOEncargo As InovarServices.DALDTOsSASE.DTOEncargo = dicEncargos(fkEncargoASE)
            If Not dicFornecedores.ContainsKey(DTOEncargo.FK_Fornecedor) Then Continue For
            Dim dtoFornecedor As InovarServices.DALDTOs.DTOFornecedor = dicFornecedores(DTOEncargo.FK_Fornecedor)
            If String.IsNullOrEmpty(dtoFornecedor.NIF_Fornecedor) Then Continue For
            If dtoFornecedor.NIF_Fornecedor.Length <> 9 Then Continue For

            ' For example, NIF "123456789" gives "2212.123456789".
            Dim contaDeCompromisso As String = "2212." + dtoFornecedor.NIF_Fornecedor

            ' REPLACE swaps the "2212.#" prefix for "2212.123456789#", because '#' is appended to
            ' the parameter. Any text after the '#' is kept, and only this entry is updated, by
            ' its key.
            Dim strUpd As String = "UPDATE " + tabMPoc._NomeTabela + " SET ContaPOC=REPLACE(ContaPOC,'2212.#',@Conta),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            strUpd += "WHERE PK_LancamentoPOC = @PkLanc"
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpd,
                  SQL.Parameter("Conta", contaDeCompromisso + "#"), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
                  SQL.Parameter("PkLanc", pkLancPoc))

            ' The dot is removed so the created account matches the 13-character D_ContasPOC
            ' format, "2212123456789". Repeating the call for the same supplier finds the existing
            ' account.
            CriarContaFornecedor(AnoEconomico, IdEscola, contaDeCompromisso.Replace(".", ""), dtoFornecedor.Nome_Fornecedor, UtilizadorLOG)
        Next
    End Sub

    ''' <summary>
    ''' Cria a conta nova se ela não existe; se existe mas não está ativa, ativa-a.
    ''' </summary>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="IdEscola"></param>
    ''' <param name="Conta"></param>
    ''' <param name="DescricaoDaConta"></param>
    ''' <param name="UtilizadorLog"></param>
    ''' <remarks></remarks>
    Public Sub CriarContaFornecedor(AnoEconomico As Integer, IdEscola As Integer, Conta As String, DescricaoDaConta As String, UtilizadorLog As String)
        ' Accounts are only managed for 2018 onward, and a blank code has nothing to look up.
        If AnoEconomico < 2018 Then Exit Sub
        If String.IsNullOrWhiteSpace(Conta) Then Exit Sub
        ' Looks up the account by code, school and year through the SubSonic query builder,
        ' reading only its key and active flag.
        Dim dt As DataTable = DALContab.DB.Select(DALContab.D_ContasPOC.Columns.PK_ContaPOC, DALContab.D_ContasPOC.Columns.Ativa).From(DALContab.D_ContasPOC.Schema) _
            .Where(DALContab.D_ContasPOC.Columns.CodigoConta).IsEqualTo(Conta).And(DALContab.D_ContasPOC.Columns.FK_Escola).IsEqualTo(IdEscola) _
            .And(DALContab.D_ContasPOC.Columns.AnoCivil).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
        If dt.Rows.Count = 0 Then
            ' A new account is created active and flagged as a school change. PCL is set to the
            ' same code, and the classification fields are empty strings.
            Dim dbData As New DALContab.D_ContasPOC
            dbData.AlteracaoEscola = True
            dbData.AnoCivil = AnoEconomico
            dbData.Ativa = True
            dbData.Classificacao = ""
            dbData.ClassificacaoAA = ""
            dbData.CodigoConta = Conta
            dbData.Descricao = DescricaoDaConta
            dbData.FK_Escola = IdEscola
            dbData.PCC = ""
            dbData.PCL = Conta
            dbData.Deleted = False

            dbData.VidaUtilInventario = 0
            ' Save receives the user name for the audit fields.
            dbData.Save(UtilizadorLog)
        Else
            ' If several rows match, only the first is examined.
            Dim dr As DataRow = dt.Rows(0)
            Dim pkContaPoc As Integer = dr.Try(DALContab.D_ContasPOC.Columns.PK_ContaPOC, 0)
            Dim Ativa As Boolean = dr.Try(DALContab.D_ContasPOC.Columns.Ativa, False)
            ' An existing inactive account is only reactivated. Its description is not replaced by
            ' DescricaoDaConta.
            If Ativa = False Then
                Dim strUpd As String = "UPDATE " + Tables.D_ContasPOC + " SET " + DALContab.D_ContasPOC.Columns.Ativa + "=1, "
                strUpd += DALContab.D_ContasPOC.Columns.ModifiedOn + " = GETDATE(), " + DALContab.D_ContasPOC.Columns.ModifiedBy + " = @UtilizadorLog "
                strUpd += "WHERE " + DALContab.D_ContasPOC.Columns.PK_ContaPOC + " = " & pkContaPoc
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strUpd, SQL.Parameter("UtilizadorLog", UtilizadorLog))
            End If
        End If
    End Sub
End Class
End Namespace
